namespace Food.Application.Services.Implementations;

public class TrackingService : ITrackingService
{
    /// <summary>
    /// Resolved once, unlike _config, which is looked up on every access.
    /// </summary>
    private static IFirebasePlatformTrackingService _platformTrackingService = DependencyService.Get<IFirebasePlatformTrackingService>();
    private static IEnvironmentConfigsService _config => DependencyService.Get<IEnvironmentConfigsService>();

    public TrackingService()
    {
        // Collection is set from config each time a TrackingService is created.
        _platformTrackingService.SetAnalyticsCollectionEnabled(_config.EnableAnalytics);
    }

    public void SetUserId(string userId)
    {
        _platformTrackingService.SetUserId(userId);
    }

    public void SetUserProperty(string key, string value)
    {
        _platformTrackingService.SetUserProperty(key, value);
    }

    /// <summary>
    /// async void: an exception thrown by TrackAsync is not observed by the caller.
    /// </summary>
    public async void Track(string eventName, Dictionary<string, object> data)
    {
        await TrackAsync(eventName, data);
    }

    public Task TrackAsync(string eventName, Dictionary<string, object> data)
    {
        return Task.Run(() =>
        {
            // Null-valued entries are dropped before logging; data itself must not be null.
            _platformTrackingService.LogEvent(eventName, data.Where(x => x.Value != null));
        });
    }

    /// <summary>
    /// Sends the user's loyalty program and card segment again, as they stand now.
    /// </summary>
    public void UpdateUserFidelity()
    {
        var firebaseTracking = DependencyService.Get<IFirebaseTrackingService>();
        firebaseTracking.SetUserFidelityProgramm();
        firebaseTracking.SetUserSegmentFidelity();
    }

    /// <summary>
    /// A tracking model (page view, action, web view event) becomes an event through the Firebase
    /// tracking service, which names it and adds the common parameters before logging it here.
    /// </summary>
    public void Track(ITrackingModel data)
    {
        DependencyService.Get<IFirebaseTrackingService>().Track(data);
    }

    public Task TrackAsync(ITrackingModel data)
    {
        return Task.Run(() => Track(data));
    }
}
