using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Extensions;
using JalbeRa.Services;
using System.ComponentModel;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;

namespace JalbeRa.Controls;

#region Using
using JalbeRa.Helpers;
#endregion

/// <summary>
/// Represents a web view control with enhanced styling and security options.
/// </summary>
[Microsoft.Maui.Controls.Xaml.XamlCompilation(Microsoft.Maui.Controls.Xaml.XamlCompilationOptions.Compile)]
public class AdvancedCustomWebView : WebView
{        
    #region Properties and Fields
    /// <summary>
    /// Gets the default style service.
    /// </summary>
    protected static IDefaultStyleService? _defaultStyleService => DependencyService.Get<IDefaultStyleService>();
    #endregion
    #region Constructor
    /// <summary>
    /// Initializes a new instance of the <see cref="AdvancedCustomWebView"/> class.
    /// </summary>
    public AdvancedCustomWebView()
    {
        // The style comes from the registered default style service. When no service is
        // registered, or it returns null, the current Style is left untouched.
        var style = _defaultStyleService?.GetDefaultStyle<AdvancedCustomWebView>(this);

        if (style != null)
            Style = style;
    }
    #endregion

    #region Events and Event Handlers
    /// <summary>
    /// Occurs on clear session cookies.
    /// </summary>
    public event AsyncHandler? ClearSessionCookies;
    #endregion

    #region Bindable Properties

    /// <summary>
    /// The name of the Injected Object Name property.
    /// </summary>
    public static readonly BindableProperty InjectedObjectNameProperty = BindableProperty<AdvancedCustomWebView>.Create<string?>(x => x.InjectedObjectName, null);

    /// <summary>
    /// This will be the way you can invoke any methods of C#, most of the time with a POST method.
    /// </summary>
    /// <remarks>
    /// <para>Make sure the Injected Object Name dosen't conflict with another Javascript object name.</para>
    /// </remarks>
    public string? InjectedObjectName { get => (string?)GetValue(InjectedObjectNameProperty); set => SetValue(InjectedObjectNameProperty, value); }
    #endregion

    #region Web View Methods
    /// <summary>
    /// Triggered when the WebView has receive something from the injected object.
    /// </summary>
    public event MessageReceivedDelegate? MessageReceived;

    /// <inheritdoc/>
    protected override void OnPropertyChanged([CallerMemberName] string? propertyName = null)
    {
        // Property changes are forwarded to the handler only when it is a CustomWebViewHandler;
        // for any other handler type the cast yields null and nothing is forwarded.
        base.OnPropertyChanged(propertyName);

#if ANDROID
        (Handler as CustomWebViewHandler)?.OnPropertyChanged(propertyName);
#endif
    }

    /// <summary>
    /// Load the source uri while you can reload the same source or not.
    /// </summary>
    /// <param name="source">The source to load.</param>
    /// <param name="allowReload">Allow the reload even if the content is the same than before.</param>
    /// <param name="isInstantNavigated">If you want to not wait the "Navigated" event fired to have the navigation into the result.</param>
    /// <exception cref="WebViewNavigationException"></exception>
    public async Task LoadSourceAsync(WebViewSource source, bool allowReload = false, bool isInstantNavigated = false)
    {
        // When the source is equal and reload is not allowed, nothing loads and the returned task
        // completes at once.
        if (allowReload || !Equals(source, Source))
        {
            TaskCompletionSource<bool> tcs = new();
            // The handler is subscribed before navigation starts, so a Navigated raised during the
            // Source assignment is not missed.
            Navigated += Handler;
            // An equal source goes through Reload, because assigning an equal value to Source
            // would not register as a change.
            if (Equals(source, Source)) Reload();
            else Source = source;
            // This completes the wait at once with a synthetic success. The handler detaches
            // itself on this call, so the real Navigated that comes later does not touch this
            // task.
            if (isInstantNavigated) Handler(this, new(default, null, null, WebNavigationResult.Success));
            await tcs.Task;

            // The handler detaches on its first call, so only one navigation result is observed.
            // Any result other than Success faults the task with a WebViewNavigationException that
            // carries the event args.
            void Handler(object? sender, WebNavigatedEventArgs args)
            {
                Navigated -= Handler;
                if (args.Result == WebNavigationResult.Success)
                    tcs.TrySetResult(true);
                else tcs.TrySetException(new WebViewNavigationException(args, args.Result));
            }
        }
    }

    /// <summary>
    /// Clears the session cookies.
    /// </summary>
    public async Task ClearSessionCookiesAsync() => await ClearSessionCookies.InvokeAsync();

    #endregion

    #region Hack Internal Web View
    /// <summary>
    /// The message received delegate, this is use when the InjectedObject triggered a Function.
    /// </summary>
    public delegate void MessageReceivedDelegate(AdvancedCustomWebView source, string message);

    /// <summary>
    /// This is used to receive a message by the JavascriptObject.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ReceiveMessage(string message)
    {
        // Subscribers run on the caller's thread. The injected script object moves the call to the
        // main thread before it gets here.
        MessageReceived?.Invoke(this, message);
    }

    /// <summary>
    /// This delegate is used to have access to the injected object. If you want to post a message for running a method inside the injected object.
    /// </summary>
    /// <remarks>
    /// If you call a method inside the injected object, the method will run on the Webview Android Thread.
    /// Be aware about this limitation.
    /// </remarks>
    public delegate void PostMessageDelegate(string message);
    #endregion

    /// <inheritdoc cref="WebView"/>
    public new Task<string?> EvaluateJavaScriptAsync(string script) => base.EvaluateJavaScriptAsync(script.ToSingleLine());
}
