/*
 * Shows the account's legal-mentions screen, where each button pushes a web view page from the
 * web-view service onto the inner navigation stack and each appearance sends a tracking event. The
 * view is its own binding context, so its XAML reads the public EnvConfigs, UserCache and
 * ShowMentionEcomm properties.
 */
#nullable enable

using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.User;
using Food.Resources;
using Food.Services;
using Food.Services.EnvironmentConfigs;

using JalbeRa.Controls;

namespace Food.Views.AccountViews;


public partial class LegalMentions : CustomContentView
{
    #region Properties

    /// <summary>
    /// These are expression-bodied, so every access calls DependencyService.Get again rather than
    /// caching one instance.
    /// </summary>
    private static IWebViewService _webviews => DependencyService.Get<IWebViewService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();
    public IEnvironmentConfigsService EnvConfigs => _env;
    public IUserCache UserCache => _userCache;
    public bool ShowMentionEcomm { get; }

    #endregion

    #region Constructor

    public LegalMentions()
    {
        // Read once, with no setter or change notification, so a later change to EnableEcomm is
        // not reflected until the view is rebuilt.
        ShowMentionEcomm = EnvConfigs.EnableEcomm;
        InitializeComponent();
        // Makes XAML bindings resolve against this view's own properties.
        BindingContext = this;
    }

    #endregion

    #region Overloads

    /// <summary>
    /// Nothing here is awaited, so a completed task is returned directly.
    /// </summary>
    protected override Task OnCustomAppearing()
    {
        HandleException(() => _trackingService.TrackAccountProfileLegal(GetType()));
        return Task.CompletedTask;
    }

    #endregion

    #region Events

    /// <summary>
    /// Event handlers must be async void, so each handler routes its work through the base class's
    /// HandleExceptionAsync and UseLockAsync wrappers.
    /// </summary>
    private async void AccessibilityButton_Clicked(object sender, EventArgs e)
        => await HandleExceptionAsync(async () => await UseLockAsync(async () => await InnerNavigation.PushAsync(_webviews.GetAccessibilityWebView())));

    private async void TermsOfUseButton_Clicked(object sender, EventArgs e)
        => await HandleExceptionAsync(async () => await UseLockAsync(async () => await InnerNavigation.PushAsync(_webviews.GetTermsOfUseWebView())));

    private async void OnlineGroceryButton_Clicked(object sender, EventArgs e)
        => await HandleExceptionAsync(async () => await UseLockAsync(async () => await InnerNavigation.PushAsync(_webviews.GetOnlineGroceryWebView())));

    private async void PrivacyButton_Clicked(object sender, EventArgs e)
        => await HandleExceptionAsync(async () => await UseLockAsync(async () => await InnerNavigation.PushAsync(_webviews.GetPrivacyWebView())));

    private async void CookiesButton_Clicked(object sender, EventArgs e)
        => await HandleExceptionAsync(async () => await UseLockAsync(async () => await InnerNavigation.PushAsync(_webviews.GetCookiesWebView())));

    #endregion
}
