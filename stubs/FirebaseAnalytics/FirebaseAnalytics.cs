// Stand-in for Plugin.Firebase's analytics (no registry serves Plugin.Firebase here; analytics is an outside service).
// Written from the app's calls only: collection switch, user id, user properties and events. Nothing is sent anywhere;
// each call is recorded in memory, so what the app asked of analytics can be read back.
using System.Collections.Concurrent;

namespace Plugin.Firebase.Analytics;

public interface IFirebaseAnalytics
{
    bool IsAnalyticsCollectionEnabled { get; set; }

    void SetUserId(string id);

    void SetUserProperty(string name, string value);

    void LogEvent(string eventName, IDictionary<string, object> parameters);
}

public static class CrossFirebaseAnalytics
{
    public static IFirebaseAnalytics Current { get; } = new RecordingFirebaseAnalytics();
}

/// <summary>
/// Keeps what it is given: the last collection switch, user id and value of each user property, and every event
/// logged while collection is on.
/// </summary>
public class RecordingFirebaseAnalytics : IFirebaseAnalytics
{
    public bool IsAnalyticsCollectionEnabled { get; set; } = true;

    public string? UserId { get; private set; }

    public ConcurrentDictionary<string, string> UserProperties { get; } = new();

    public ConcurrentQueue<(string Name, IReadOnlyDictionary<string, object> Parameters)> Events { get; } = new();

    public void SetUserId(string id) => UserId = id;

    public void SetUserProperty(string name, string value) => UserProperties[name] = value;

    public void LogEvent(string eventName, IDictionary<string, object> parameters)
    {
        if (IsAnalyticsCollectionEnabled)
        {
            Events.Enqueue((eventName, new Dictionary<string, object>(parameters ?? new Dictionary<string, object>())));
        }
    }
}
