/*
 * Measures how long screens, web views and app startup take, and records login, session, checkout
 * and crash events. Each measurement is sent with the OS version, device model and network access
 * state to the tracking service, which is resolved through MAUI's DependencyService. Screen and
 * web view timings share a single dictionary of start times keyed by name, so each Finish call
 * must use the same name as its Start call. The login result duration and the app startup duration
 * are both measured from one launch time, which StartAppStartupTracking records.
 */
using Food.Definitions.Models.Tracking;
using Food.Definitions.Models.WebViews;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Devices;
using Microsoft.Maui.Networking;

namespace Food.Application.Services.Implementations;

public class PerformanceTrackingService : IPerformanceTrackingService
{
    /// <summary>
    /// Start times of pending screen and web view measurements, keyed by view name; an entry is
    /// removed once its timing is reported.
    /// </summary>
    private readonly Dictionary<string, DateTime> _startTimes = [];
    private DateTime _appLaunchTime;
    /// <summary>
    /// Set once by StartAppStartupTracking and never cleared, so the launch time is captured only
    /// once per instance.
    /// </summary>
    private bool _appStartupTracked;

    /// <summary>
    /// Looked up again on every access rather than cached in a field.
    /// </summary>
    private static IFirebaseTrackingService _trackingService =>
        DependencyService.Get<IFirebaseTrackingService>();

    public PerformanceTrackingService()
    {
    }

    public void StartViewTracking(string viewName)
    {
        // Starting the same name twice overwrites the earlier time, so only the latest start is
        // measured.
        _startTimes[viewName] = DateTime.Now;
    }

    public void FinishViewTracking(string viewName, Dictionary<string, object>? additionalParams = null)
    {
        // A name with no pending start is ignored and nothing is reported.
        if (_startTimes.TryGetValue(viewName, out var startTime))
        {
            // Started at 10:00:00.000 and finished at 10:00:01.2507 gives 1250.7, which the int
            // cast truncates to 1250 ms.
            var loadTime = (DateTime.Now - startTime).TotalMilliseconds;

            var performanceModel = new ViewPerformanceModel
            {
                ViewName = viewName,
                DurationMs = (int)loadTime,
                OsVersion = Environment.OSVersion.ToString(),
                DeviceModel = DeviceInfo.Model,
                NetworkType = Connectivity.NetworkAccess.ToString()
            };

            _trackingService.TrackViewPerformance(GetType(), performanceModel);
            // Removing the entry makes a second finish for the same name a no-op until the view is
            // started again.
            _startTimes.Remove(viewName);
        }
    }

    public void FinishWebViewTracking(string viewName, Dictionary<string, object>? additionalParams = null)
    {
        if (_startTimes.TryGetValue(viewName, out var startTime))
        {
            var loadTime = (DateTime.Now - startTime).TotalMilliseconds;
            var performanceModel = new WebViewPerformanceModel
            {
                Url = additionalParams?["url"]?.ToString() ?? string.Empty,
                DurationMs = (int)loadTime,
                OsVersion = Environment.OSVersion.ToString(),
                DeviceModel = DeviceInfo.Model,
                NetworkType = Connectivity.NetworkAccess.ToString()
            };

            _trackingService.TrackWebViewPerformance(GetType(), performanceModel);
            _startTimes.Remove(viewName);
        }
    }

    public void StartAppStartupTracking()
    {
        // Later calls keep the first launch time.
        if (!_appStartupTracked)
        {
            _appLaunchTime = DateTime.Now;
            _appStartupTracked = true;
        }
    }

    public void FinishAppStartupTracking(string viewName, Dictionary<string, object>? additionalParams = null)
    {
        // Because the flag stays set, every call reports the time elapsed since that same launch.
        if (_appStartupTracked)
        {
            var startupTime = (DateTime.Now - _appLaunchTime).TotalMilliseconds;

            var performanceModel = new AppStartPerformanceModel
            {
                Method = viewName,
                DurationMs = (int)startupTime,
                OsVersion = Environment.OSVersion.ToString(),
                DeviceModel = DeviceInfo.Model,
                NetworkType = Connectivity.NetworkAccess.ToString()
            };

            _trackingService.TrackAppStartupPerformance(GetType(), performanceModel);
        }
    }

    public void TrackLoginAttempt(string method, string entrypoint)
    {
        var loginAttemptTracking = new AuthenticationPerformanceModel
        {
            Method = method,
            OsVersion = Environment.OSVersion.ToString(),
            DeviceModel = DeviceInfo.Model,
            NetworkType = Connectivity.NetworkAccess.ToString(),
            EntryPoint = entrypoint
        };
        _trackingService.TrackLoginAttempt(GetType(), "login_attempt", loginAttemptTracking);
    }

    public void TrackLoginResult(string method, bool success, string errorReason)
    {
        var loginResultTracking = new AuthenticationPerformanceModel
        {
            Method = method,
            DurationMs = (int)(DateTime.Now - _appLaunchTime).TotalMilliseconds,
            OsVersion = Environment.OSVersion.ToString(),
            DeviceModel = DeviceInfo.Model,
            NetworkType = Connectivity.NetworkAccess.ToString(),
            Success = success,
            ErrorReason = errorReason
        };
        _trackingService.TrackLoginResult(GetType(), "login_result", loginResultTracking);
    }

    public void TrackSessionStart(string userId)
    {
        var sessionStartTracking = new SessionStartTrackingModel
        {
            UserId = userId,
            OsVersion = Environment.OSVersion.ToString(),
            DeviceModel = DeviceInfo.Model,
            NetworkType = Connectivity.NetworkAccess.ToString(),
            AppVersion = AppInfo.VersionString
        };
        _trackingService.TrackSessionStart(GetType(), sessionStartTracking);
    }

    public void TrackBeginCheckoutPerformance(WebViewTrackingEventModel webViewTrackingEventModel)
    {
        // A null model is dropped and nothing is sent.
        if (webViewTrackingEventModel == null)
            return;

        // Writes the device details into the caller's own model before passing it on.
        webViewTrackingEventModel.OsVersion = Environment.OSVersion.ToString();
        webViewTrackingEventModel.DeviceModel = DeviceInfo.Model;
        webViewTrackingEventModel.NetworkType = Connectivity.NetworkAccess.ToString();
        _trackingService.TrackBeginCheckout(GetType(), "begin_checkout", webViewTrackingEventModel);
    }

    /// <summary>
    /// Resolves the tracking service directly, with the same lookup as the _trackingService
    /// property.
    /// </summary>
    public void TrackCheckoutStepPerformance(string step) =>
        (DependencyService.Get<IFirebaseTrackingService>())
        .TrackCheckoutStep(GetType(), step);

    public void TrackWebViewError(WebViewErrorTrackingModel errorModel) =>
        (DependencyService.Get<IFirebaseTrackingService>())
        .TrackWebViewError(GetType(), errorModel);

    public void TrackCrash(string exceptionType)
    {
        var appCrashTracking = new AppCrashTrackingModel
        {
            ExceptionType = exceptionType,
            OsVersion = Environment.OSVersion.ToString(),
            DeviceModel = DeviceInfo.Model,
            NetworkType = Connectivity.NetworkAccess.ToString()
        };
        _trackingService.TrackCrash(GetType(), appCrashTracking);
    }
}
