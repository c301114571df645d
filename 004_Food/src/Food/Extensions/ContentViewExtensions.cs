using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Definitions.Services;

namespace Food.Extensions;

public static class ContentViewExtensions
{
    /// <summary>
    /// Resolved from the dependency service on every access rather than cached, so a service
    /// registered after startup is still picked up.
    /// </summary>
    private static Food.Application.Services.IPerformanceTrackingService? _performanceTrackingService
        => Microsoft.Maui.Controls.DependencyService.Get<Food.Application.Services.IPerformanceTrackingService>();

    private static JalbeRa.Services.IThreadService _threadService
        => Microsoft.Maui.Controls.DependencyService.Get<JalbeRa.Services.IThreadService>();

    public static void TrackViewLoadingTime(this CustomContentView view)
    {
        if (_performanceTrackingService == null)
            return;

        var viewName = view.GetType().Name;

        // IMPORTANT: The view has already appeared by the time OnAppearing is called
        // So we need to track the current state, not wait for the next Appeared event
        _performanceTrackingService!.StartViewTracking(viewName);

        AsyncHandler handler = null;
        handler = async () =>
        {
            // Unregister to avoid multiple calls
            view.Appeared -= handler;

            // Monitor rendering time with async waiting
            _ = Task.Run(async () =>
            {
                // The finally block finishes the timing even if every delay passes without the
                // view becoming ready, so a started view timing is always finished.
                try
                {
                    // Wait for async operations with safety timeouts
                    // Progressive delays to account for different loading patterns
                    var delays = new[] { 200, 300, 500, 700, 800, 1500 }; // Up to 4000ms total max
                    
                    foreach (var delay in delays)
                    {
                        await Task.Delay(delay); // Wait without blocking

                        if (IsViewReady(view))
                        {
                            break; // Exit early when ready
                        }
                    }
                }
                finally
                {
                    // Complete timing after rendering or timeouts
                    _performanceTrackingService!.FinishViewTracking(viewName);
                }
            });

            await Task.CompletedTask;
        };

        view.Appeared += handler;
    }

    /// <summary>
    /// A view counts as ready once it has a positive size and is visible, and, for a
    /// CustomContentView, once it has also stopped loading.
    /// </summary>
    private static bool IsViewReady(Microsoft.Maui.Controls.View view)
    {
        // Basic checks - view has render size and is visible
        if (view != null && 
            view.Width > 0 && view.Height > 0 && 
            view.IsVisible)
        {
            // For CustomContentView, also check if IsLoading is false
            if (view is CustomContentView customView)
            {
                return !customView.IsLoading;
            }
            return true;
        }
        
        return false;
    }

    /// <summary>
    /// Startup timing is only finished here, on the page's first Appeared event, and the handler
    /// then removes itself so later appearances are not counted.
    /// </summary>
    public static void TrackAppStartupTime(this CustomContentPage page, Dictionary<string, object>? additionalParams = null)
    {
        if (_performanceTrackingService == null)
            return;

        var pageName = page.GetType().Name;

        // Track until the page is fully rendered/loaded
        AsyncHandler handler = null;
        handler = async () =>
        {
            // Unregister to avoid multiple calls
            page.Appeared -= handler;

            // The tracking service is called on the main thread, so the finish call never runs on
            // a background thread.
            await _threadService.InvokeOnMainThreadAsync(async () =>
            {
                _performanceTrackingService!.FinishAppStartupTracking(pageName, additionalParams);
            });
        };

        page.Appeared += handler;
    }

    public static void TrackWebviewLoadingTime(this Views.WebViews.WebViewView webview,
        Dictionary<string, object>? additionalParams = null)
    {
        if (_performanceTrackingService == null)
            return;

        var webviewName = webview.GetType().Name;

        _performanceTrackingService.StartViewTracking(webviewName);

        // Track until the webview is fully rendered/loaded
        Handler handler = null;
        // The handler removes itself before finishing, so a webview that becomes ready more than
        // once reports only one timing.
        handler = async () =>
        {
            // Unregister to avoid multiple calls
            webview.WebViewReady -= handler;

            await _threadService.InvokeOnMainThreadAsync(() =>
            {
                _performanceTrackingService!.FinishWebViewTracking(webviewName, additionalParams);
            });
        };

        webview.WebViewReady += handler;
    }
}
