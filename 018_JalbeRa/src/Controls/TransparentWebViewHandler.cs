/*
 * Gives the Android WebView behind a TransparentWebView a transparent background once the handler
 * connects, so content beneath the control shows through wherever the page leaves areas unpainted.
 * Background and accessibility updates both run through HandlerHelper.HandleException with this
 * handler.
 */
#region Using

using Microsoft.Maui.Handlers;
using static Microsoft.Maui.Controls.Compatibility.Platform.Android.ColorExtensions;
using static AndroidX.Core.View.AccessibilityDelegateCompat;
using JalbeRa.Helpers;
using static AndroidX.Core.View.ViewCompat;

#endregion

namespace JalbeRa.Controls;

public class TransparentWebViewHandler : WebViewHandler
{
    #region Methods
    protected void HandleException(Action action) => HandlerHelper.HandleException(this, action);
    #endregion

    #region Properties
    protected new TransparentWebView? VirtualView => base.VirtualView as TransparentWebView;
    #endregion
    #region Methods
    /// <inheritdoc cref="ConnectHandler(Android.Webkit.WebView)" />
    protected override void ConnectHandler(Android.Webkit.WebView platformView)
    {
        base.ConnectHandler(platformView);
        SetBackgroundColor();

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
            case nameof(TransparentWebView.AutomationId):
                UpdateAccessibility();
                break;
        }
    }

    private void SetBackgroundColor()
    {
        HandleException(() =>
        {
            // Colors.Transparent becomes an Android color through the compatibility
            // ColorExtensions imported above.
            PlatformView.SetBackgroundColor(Colors.Transparent.ToAndroid());
        });
    }

    protected void UpdateAccessibility()
    {
        HandleException(() =>
        {
        });
    }
    #endregion
}
