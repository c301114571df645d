/*
 * Connects an AdvancedCustomWebView to its Android WebView. On connect it turns off long-press and
 * haptic feedback, subscribes to the element's cookie-clearing and property-change events, and
 * registers a JavaScript bridge object under the element's InjectedObjectName. Script calls to the
 * bridge's postMessage reach AdvancedCustomWebView.ReceiveMessage on the main thread. Disconnect
 * undoes the subscriptions and removes the bridge. A change of InjectedObjectName replaces the
 * bridge with one under the new name.
 */
using Android.Webkit;
using Microsoft.Maui.Handlers;
using JalbeRa.Definitions.Services;
using JalbeRa.Services;
using System.ComponentModel;
using static Android.Views.View;
using static AndroidX.Core.View.ViewCompat;

namespace JalbeRa.Controls;

#region Using

using Android.Runtime;
using JalbeRa.Helpers;
using Java.Interop;
using JalbeRa.Extensions;

#endregion

public class AdvancedCustomWebViewHandler : WebViewHandler
{
    #region Fields
    /// <summary>
    /// The name is stored apart from the element because RemoveJavascriptInterface needs the name
    /// used at registration, and the element may already hold a new one.
    /// </summary>
    protected string? _injectedObjectName;
    protected JavascriptInjectedObject? _injectedObject;

    #endregion

    #region Services
    protected static IThreadService? _threadService => DependencyService.Get<IThreadService>();
    #endregion

    #region Methods
    protected void HandleException(Action action) => HandlerHelper.HandleException<ViewHandler>(this, action);
    protected Task HandleExceptionAsync(Func<Task> action) => HandlerHelper.HandleExceptionAsync<ViewHandler>(this, action);
    #endregion

    #region Properties
    protected AdvancedCustomWebView? Element => VirtualView as AdvancedCustomWebView;
    #endregion

    #region Methods
    /// <inheritdoc cref="ConnectHandler(Android.Webkit.WebView)" />
    protected override void ConnectHandler(Android.Webkit.WebView platformView)
    {
        base.ConnectHandler(platformView);

        platformView.LongClick += InhibitLongClick;
        platformView.LongClickable = false;
        platformView.HapticFeedbackEnabled = false;
        // Element is taken as non-null, so this handler expects its virtual view to be an
        // AdvancedCustomWebView.
        Element!.ClearSessionCookies += ClearSessionCookiesAsync;
        Element.PropertyChanged += OnElementPropertyChanged;

        InjectJavascriptObject();
    }

    /// <inheritdoc cref="DisconnectHandler(Android.Webkit.WebView)" />
    protected override void DisconnectHandler(Android.Webkit.WebView platformView)
    {
        base.DisconnectHandler(platformView);

        platformView.LongClick -= InhibitLongClick;
        Element!.ClearSessionCookies -= ClearSessionCookiesAsync;
        Element.PropertyChanged -= OnElementPropertyChanged;

        ClearInjectedJavascriptObject();
    }

    
    /// <summary>
    /// Removes every cookie in the shared CookieManager, not only session cookies, and passes no
    /// completion callback. The returned task is already complete.
    /// </summary>
    protected Task ClearSessionCookiesAsync()
    {
        HandleException(() =>
        {
            CookieManager.Instance!.RemoveAllCookies(null);
        });

        return Task.CompletedTask;
    }

    private static void InhibitLongClick(object? sender, LongClickEventArgs e)
    {
    }


    protected void OnElementPropertyChanged(object? sender, PropertyChangedEventArgs e)
    {
        switch (e.PropertyName)
        {
            case nameof(AdvancedCustomWebView.InjectedObjectName):
                // Clearing first removes the bridge under the old name before one is added under
                // the new name.
                ClearInjectedJavascriptObject();
                InjectJavascriptObject();
                break;
        }
    }




    #endregion

    #region Javascript for C# (Inject Object)
    /// <summary>
    /// Generated once per process as 32 hex digits with no hyphens.
    /// </summary>
    protected static readonly string GuidData = Guid.NewGuid().ToString("N");

    /// <summary>
    /// Nothing is registered for a null, empty or whitespace name. Android makes an added interface
    /// visible to script only after the next page load.
    /// </summary>
    protected void InjectJavascriptObject() => HandleException(() =>
    {
        if (!string.IsNullOrWhiteSpace(Element!.InjectedObjectName))
        {
            _injectedObject = new(Element);
            _injectedObjectName = Element.InjectedObjectName;
            PlatformView.AddJavascriptInterface(_injectedObject, _injectedObjectName!);
        }
    });

    public void ClearInjectedJavascriptObject() => HandleException(() =>
    {
        if (_injectedObject != null)
        {
            PlatformView.RemoveJavascriptInterface(_injectedObjectName!);
            _injectedObjectName = null;
            _injectedObject = null;
        }
    });

    protected class JavascriptInjectedObject : Java.Lang.Object
    {
        private readonly AdvancedCustomWebView _advancedCustomWebview;

        /// <exception cref="ArgumentNullException"></exception>
        public JavascriptInjectedObject(AdvancedCustomWebView advancedCustomWebview) => _advancedCustomWebview = advancedCustomWebview ?? throw new ArgumentNullException(nameof(advancedCustomWebview));

        [Android.Webkit.JavascriptInterface()]
        [Export()]
        public async void postMessage(string message)
        {
            await _threadService!.InvokeOnMainThreadAsync(() => _advancedCustomWebview.ReceiveMessage(message));
        }
    }

    #endregion
}
