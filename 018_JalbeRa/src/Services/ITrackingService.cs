/*
 * Records tracking events, either as a model or as an event name with a data dictionary,
 * synchronously or as a task, and sets the user id and user properties.
 */
using JalbeRa.Definitions.Models;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    public interface ITrackingService {
        void Track(ITrackingModel data);
        Task TrackAsync(ITrackingModel data);
        void UpdateUserFidelity();
        void SetUserId(string userId);
        void SetUserProperty(string key, string value);
        void Track(string eventName, Dictionary<string, object> data);
    }
}
