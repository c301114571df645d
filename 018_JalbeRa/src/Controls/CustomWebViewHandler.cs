/*
 * Configures the Android WebView behind a CustomWebView. On connect it enables JavaScript and
 * installs a chrome client that answers geolocation prompts from the app's location permission. It
 * also installs a page client that reports page starts and finishes to the MAUI control as
 * Navigating and Navigated events, with back and forward state refreshed. An empty AutomationId is
 * filled from an accessibility value, both at connect and when AutomationId or StyleId changes.
 * AdvancedCustomWebView forwards its property changes to OnPropertyChanged on Android.
 */
using Android.Webkit;
using Microsoft.Maui.Handlers;
using static AndroidX.Core.View.ViewCompat;
using static AndroidX.Core.View.AccessibilityDelegateCompat;

#region Using
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using Permissions = Microsoft.Maui.ApplicationModel.Permissions;
#endregion

namespace JalbeRa.Controls;

public class CustomWebViewHandler : WebViewHandler
{
    #region Methods
    protected void HandleException(Action action) =>  HandlerHelper.HandleException(this, action);
    #endregion

    #region Properties
    protected new CustomWebView? VirtualView => base.VirtualView as CustomWebView;
    #endregion

    #region Methods
    /// <inheritdoc cref="ConnectHandler(Android.Webkit.WebView)" />
    protected override void ConnectHandler(Android.Webkit.WebView platformView)
    {
        base.ConnectHandler(platformView);
        SetWebViewClient();

        UpdateAccessibility();
    }

    /// <inheritdoc cref="DisconnectHandler(Android.Webkit.WebView)" />
    protected override void DisconnectHandler(Android.Webkit.WebView platformView)
    {
        base.DisconnectHandler(platformView);
    }

    /// <inheritdoc cref="BindableObject.OnPropertyChanged(string)" />
    public void OnPropertyChanged(string propertyName = null!)
    {
        switch (propertyName)
        {
            case nameof(CustomWebView.AutomationId):
            case nameof(CustomWebView.StyleId):
                UpdateAccessibility();
                break;
        }
    }

    /// <summary>
    /// An AutomationId that is already set is kept, so a StyleId change only has an effect while
    /// AutomationId is still empty.
    /// </summary>
    protected void UpdateAccessibility()
    {
        HandleException(() =>
        {
            if (string.IsNullOrEmpty(VirtualView!.AutomationId))
                VirtualView.AutomationId = VirtualView.GetAccessibilityValue();
        });
    }

    private void SetWebViewClient()
    {
        HandleException(() =>
        {
            // JavaScript is switched on for every CustomWebView here, whatever the control's own
            // settings.
            PlatformView.Settings.JavaScriptEnabled = true;
            PlatformView.SetWebChromeClient(new CustomWebChromeClient());
            PlatformView.SetWebViewClient(new CustomWebViewClient(this));
        });
    }

    private class CustomWebChromeClient : WebChromeClient
    {
        /// <summary>
        /// The permission check is awaited before the prompt is answered. The third argument false
        /// tells the WebView not to retain the decision, so later requests from the origin come
        /// back through this method.
        /// </summary>
        public override async void OnGeolocationPermissionsShowPrompt(string origin, GeolocationPermissions.ICallback callback)
        {
            var permission = await PermissionHelper<Permissions.LocationWhenInUse>.VerifyPermissionAsync();

            callback.Invoke(origin, permission == Definitions.Enums.PermissionResultEnum.Success, false);
        }
    }

    private class CustomWebViewClient : WebViewClient
    {
        private readonly CustomWebViewHandler _handler;

        public CustomWebViewClient(CustomWebViewHandler handler)
        {
            _handler = handler ?? throw new ArgumentNullException(nameof(handler));
        }

        /// <summary>
        /// Every finished page is reported as a NewPage navigation with Success, built from the URL
        /// alone, so a Navigated sent from here never carries a failure result.
        /// </summary>
        public override void OnPageFinished(global::Android.Webkit.WebView view, string url)
        {
            base.OnPageFinished(view, url);

            UrlWebViewSource source = new UrlWebViewSource { Url = url };
            WebNavigatedEventArgs webNavigatedEventArgs = new WebNavigatedEventArgs(WebNavigationEvent.NewPage, source, url, WebNavigationResult.Success);
            _handler.PlatformView.SetWebViewClient(this);
            if (_handler.PlatformView != null && _handler.VirtualView != null)
            {
                ((IWebViewController)_handler.VirtualView).SendNavigated(webNavigatedEventArgs);
                ((Microsoft.Maui.IWebView)_handler.VirtualView).CanGoBack = _handler.PlatformView.CanGoBack();
                ((Microsoft.Maui.IWebView)_handler.VirtualView).CanGoForward = _handler.PlatformView.CanGoForward();
            }
        }

        /// <summary>
        /// Mirrors OnPageFinished but calls SendNavigating, so each page start raises Navigating
        /// before the matching finish raises Navigated.
        /// </summary>
        public override void OnPageStarted(global::Android.Webkit.WebView view, string url, global::Android.Graphics.Bitmap favicon)
        {
            base.OnPageStarted(view, url, favicon);

            var source = new UrlWebViewSource { Url = url };
            WebNavigatingEventArgs webNavigatingEventArgs = new WebNavigatingEventArgs(WebNavigationEvent.NewPage, source, url);
            _handler.PlatformView.SetWebViewClient(this);
            if (_handler.PlatformView != null && _handler.VirtualView != null)
            {
                ((IWebViewController)_handler.VirtualView).SendNavigating(webNavigatingEventArgs);
                ((Microsoft.Maui.IWebView)_handler.VirtualView).CanGoBack = _handler.PlatformView.CanGoBack();
                ((Microsoft.Maui.IWebView)_handler.VirtualView).CanGoForward = _handler.PlatformView.CanGoForward();
            }
        }

        /// <summary>
        /// Each SSL error type, listed or not, goes to the base WebViewClient handling, which
        /// cancels the load.
        /// </summary>
        public override void OnReceivedSslError(global::Android.Webkit.WebView view, SslErrorHandler handler, Android.Net.Http.SslError error)
        {
            switch (error.PrimaryError)
            {
                case Android.Net.Http.SslErrorType.Untrusted:
                case Android.Net.Http.SslErrorType.Notyetvalid:
                case Android.Net.Http.SslErrorType.Idmismatch:
                case Android.Net.Http.SslErrorType.DateInvalid:
                default:
                    base.OnReceivedSslError(view, handler, error);
                    break;
            }
        }
    }
    #endregion
}
