/*
 * Records performance signals. View tracking pairs a start call with a finish call that can attach
 * extra parameters, and app startup does the same. Web views have only a finish call, while login,
 * session, checkout, web view error and crash calls are single events.
 */
using Food.Definitions.Models.Tracking;
using Food.Definitions.Models.WebViews;
using System.Collections.Generic;

namespace Food.Application.Services;

public interface IPerformanceTrackingService
{
    void StartViewTracking(string viewName);

    /// <summary>
    /// Takes a view name like the start call; additionalParams defaults to null.
    /// </summary>
    void FinishViewTracking(string viewName, Dictionary<string, object> additionalParams = null);

    void FinishWebViewTracking(string viewName, Dictionary<string, object> additionalParams = null);

    void StartAppStartupTracking();

    /// <summary>
    /// The startup start call takes no name; a view name is supplied only when finishing.
    /// </summary>
    void FinishAppStartupTracking(string viewName, Dictionary<string, object> additionalParams = null);

    // Authentication performance
    void TrackLoginAttempt(string method, string entrypoint);

    void TrackLoginResult(string method, bool success, string errorReason);

    void TrackSessionStart(string userId);

    // Checkout funnel performance
    void TrackBeginCheckoutPerformance(WebViewTrackingEventModel webViewTrackingEventModel);

    void TrackCheckoutStepPerformance(string step);

    // WebView errors
    void TrackWebViewError(WebViewErrorTrackingModel errorModel);

    // App stability (Crashlytics)
    void TrackCrash(string exceptionType);

}
