/*
 * Low-level analytics calls: a collection switch, the user id, user properties, and named events
 * with key-value data.
 */
namespace Food.Application.Services.Implementations;

public interface IFirebasePlatformTrackingService
{
    void SetAnalyticsCollectionEnabled(bool isEnabled);
    void SetUserId(string userId);
    void SetUserProperty(string key, string value);
    void LogEvent(
        string eventName,
        IEnumerable<KeyValuePair<string, object>> data);
}
