/*
 * Android tracking service that forwards each call directly to the Plugin.Firebase analytics
 * singleton, with only small value adjustments along the way.
 */
using System.Collections.Generic;
using System.Linq;
using Plugin.Firebase.Analytics;

namespace Food.Application.Services.Implementations
{
    /// <exclude />
    public class FirebasePlatformTrackingServiceAndroid : IFirebasePlatformTrackingService
    {
        public void SetAnalyticsCollectionEnabled(bool isEnabled)
        {
            CrossFirebaseAnalytics.Current.IsAnalyticsCollectionEnabled = isEnabled;
        }

        public void SetUserId(string userId)
        {
            CrossFirebaseAnalytics.Current.SetUserId(userId);
        }

        public void SetUserProperty(string key, string value)
        {
            // A null value is sent as an empty string.
            CrossFirebaseAnalytics.Current.SetUserProperty(key, value ?? "");
        }

        public void LogEvent(string eventName, IEnumerable<KeyValuePair<string, object>> data)
        {
            // The parameters are copied into a dictionary. ToDictionary throws if data contains
            // the same key twice, and it also throws if data is null.
            CrossFirebaseAnalytics.Current.LogEvent(eventName, data.ToDictionary(
                pair => pair.Key,
                pair => pair.Value));
        }
    }
}
