/*
 * Exposes just the app's current version string, for callers that need nothing more.
 */
using Microsoft.Maui.ApplicationModel;

namespace JalbeRa.Services {
    public interface IVersionTrackingService {
        string CurrentVersion { get; }
    }
}
