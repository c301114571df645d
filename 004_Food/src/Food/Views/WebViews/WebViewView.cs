using Food.Application.Services;
using Food.Caches;
using Food.Definitions.Models.WebViews;
using Food.Pages;
using Food.Resources;
using Food.Services;
using Food.Services.AppConfigs;
using Food.Views.OffersViews;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using Newtonsoft.Json;

namespace Food.Views.WebViews;

/// <summary>
/// Why a web view asked to be closed: the page inside it says so when it is done.
/// </summary>
public enum WebViewClosureReasonEnum
{
    Completed,
    Cancelled,
    Error,
}

/// <summary>
/// A page of the grocer's web site shown inside the app, pushed on a tab of MasterPage or shown by WebViewPage.
/// Its flags set the chrome around it (navigation bar, bottom menu, back and close buttons, search bar, title).
/// The site's own pages talk back through messages: a "closeWebView" message raises Closing (or, with nobody
/// listening, leaves the tab).
/// </summary>
public class WebViewView : CustomContentView
{
    private const string CloseWebViewEvent = "closeWebView";

    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();
    private static IAppConfigsService _appConfigs => DependencyService.Get<IAppConfigsService>();
    private static IDeepLinkCache _deepLinkCache => DependencyService.Get<IDeepLinkCache>();
    private static IDeepLinkService _deepLinkService => DependencyService.Get<IDeepLinkService>();
    private static Food.Services.Events.IEventsService _events => DependencyService.Get<Food.Services.Events.IEventsService>();

    private readonly WebViewTrackingLinkModel? _trackingData;
    private readonly bool _isAppPage;
    private readonly bool _enableCustomDeepLinks;
    private readonly AdvancedCustomWebView _webView;
    private bool _ready;

    public event Handler<CancellableEvent<WebViewClosureReasonEnum>>? Closing;

    /// <summary>
    /// Raised once, when the first page has loaded.
    /// </summary>
    public event Handler? WebViewReady;

    /// <param name="hasNavigationBar">Shows the app's navigation bar above the page.</param>
    /// <param name="hasBottomMenu">Keeps the bottom menu under the page.</param>
    /// <param name="hasBackButton">Shows the back button in the navigation bar.</param>
    /// <param name="hasSearchBar">Puts the product search bar in the navigation bar.</param>
    /// <param name="title">The title, or the search term when <paramref name="titleIsSearchTerm"/>.</param>
    /// <param name="hasCloseButton">Shows a close button in the navigation bar.</param>
    /// <param name="isAppPage">A page of the grocer's own site: its messages (close) are followed.</param>
    /// <param name="titleIsSearchTerm">The title is the term searched, shown by the search bar rather than as a
    /// title.</param>
    /// <param name="enableCustomDeepLinks">Links to the app's own deep-link host open in the app.</param>
    public WebViewView(Uri uri, WebViewTrackingLinkModel? trackingData, bool hasNavigationBar, bool hasBottomMenu,
        bool hasBackButton, bool hasSearchBar, string title, bool hasCloseButton, bool isAppPage,
        bool titleIsSearchTerm, bool enableCustomDeepLinks)
    {
        Uri = uri;
        _trackingData = trackingData;
        _isAppPage = isAppPage;
        _enableCustomDeepLinks = enableCustomDeepLinks;
        HasNavigationBar = hasNavigationBar;
        HasBottomMenu = hasBottomMenu;
        HasBackButton = hasBackButton;
        HasSearchBar = hasSearchBar;
        HasCloseButton = hasCloseButton;
        Title = titleIsSearchTerm ? string.Empty : title;

        this.SetNavigationBarVisibility(hasNavigationBar ? Definitions.Enums.NavigationBarVisibilityEnum.Visible : Definitions.Enums.NavigationBarVisibilityEnum.Hidden);
        this.SetHasBottomMenu(hasBottomMenu);
        this.SetHasBackButton(hasBackButton);
        if (hasSearchBar)
            this.SetTitleView(new Food.Views.OffersViews.SearchBar());
        if (hasCloseButton)
            this.SetToolbarItemsView(CreateCloseButton());

        // The site knows the app's session by the cookies the API set (JSESSIONID): the web view sends them too.
        _webView = new AdvancedCustomWebView { Source = new UrlWebViewSource { Url = uri.AbsoluteUri }, Cookies = new System.Net.CookieContainer() };
        foreach (var cookie in DependencyService.Get<Food.Definitions.Gateways.IApiGateway>().Cookies)
            _webView.Cookies.Add(cookie);
        _webView.Navigating += WebView_Navigating;
        _webView.Navigated += WebView_Navigated;
        _webView.MessageReceived += WebView_MessageReceived;

        var loading = new ActivityIndicator { HorizontalOptions = LayoutOptions.Center, VerticalOptions = LayoutOptions.Center };
        loading.SetBinding(ActivityIndicator.IsRunningProperty, new Binding(nameof(IsLoading), source: this));
        loading.SetBinding(IsVisibleProperty, new Binding(nameof(IsLoading), source: this));

        Content = new Grid { Children = { _webView, loading } };
    }

    /// <summary>
    /// The same page with its header in the given colours, the title drawn in <paramref name="headerTextColor"/>.
    /// </summary>
    public WebViewView(Uri uri, WebViewTrackingLinkModel? trackingData, Color headerBackgroundColor, Color headerTextColor,
        bool hasNavigationBar, bool hasBottomMenu, bool hasBackButton, bool hasSearchBar, string title,
        bool hasCloseButton, bool isAppPage, bool titleIsSearchTerm, bool enableCustomDeepLinks)
        : this(uri, trackingData, hasNavigationBar, hasBottomMenu, hasBackButton, hasSearchBar, title, hasCloseButton,
            isAppPage, titleIsSearchTerm, enableCustomDeepLinks)
    {
        this.SetHeaderBackgroundColor(headerBackgroundColor);
        if (!hasSearchBar)
            this.SetTitleView(new Label { Text = Title, TextColor = headerTextColor, Style = StaticStyle.NavigationPageTitle });
    }

    public Uri Uri { get; }
    public bool HasNavigationBar { get; }
    public bool HasBottomMenu { get; }
    public bool HasBackButton { get; }
    public bool HasSearchBar { get; }
    public bool HasCloseButton { get; }

    /// <summary>
    /// True once a page failed to load or the site closed the view on an error.
    /// </summary>
    public bool HasError { get; private set; }

    protected override Task OnCustomAppearing()
    {
        if (_firstTimeForInstance)
            _events.OnReloadWebView += Reload;

        if (_trackingData is not null)
            _trackingService.TrackWebView(GetType(), _trackingData);

        return Task.CompletedTask;
    }

    /// <summary>
    /// Goes back in the page's own history first; only at its first page is the back press left to the caller.
    /// </summary>
    public override bool OnBackButtonPressed()
    {
        if (!_webView.CanGoBack)
            return false;

        _webView.GoBack();
        return true;
    }

    private void Reload() => _webView.Reload();

    private View CreateCloseButton()
    {
        var button = new CustomButton
        {
            FontFamily = StaticResource.FontCustomIcons,
            FontSize = 16,
            Style = StaticStyle.ToolbarIconButton,
            Text = StaticResource.Glyph_IconClose,
            VerticalOptions = LayoutOptions.Center,
        };
        button.Clicked += async (_, _) => await HandleExceptionAsync(async () =>
            await UseLockAsync(async () => await InnerNavigation.PopAsync()));
        return button;
    }

    private void WebView_Navigating(object? sender, WebNavigatingEventArgs e)
    {
        HandleException(() =>
        {
            if (_enableCustomDeepLinks && Uri.TryCreate(e.Url, UriKind.Absolute, out var target)
                && target.Host.Contains(_appConfigs.DeepLinkDomainHost, StringComparison.OrdinalIgnoreCase))
            {
                e.Cancel = true;
                _deepLinkCache.SetCurrentAppLink(target);
                _ = _deepLinkService.HandleAppLinkNavigation();
                return;
            }

            IsLoading = true;
        });
    }

    private void WebView_Navigated(object? sender, WebNavigatedEventArgs e)
    {
        HandleException(() =>
        {
            IsLoading = false;
            if (e.Result != WebNavigationResult.Success)
            {
                HasError = true;
                return;
            }

            HasError = false;
            if (!_ready)
            {
                _ready = true;
                WebViewReady?.Invoke();
            }
        });
    }

    /// <summary>
    /// A message from the page is a JSON event; "closeWebView" closes the view with the status the page gives
    /// ("success", "cancel", or an error).
    /// </summary>
    private void WebView_MessageReceived(AdvancedCustomWebView source, string message)
    {
        HandleException(() =>
        {
            if (!_isAppPage || JsonConvert.DeserializeObject<EventModel>(message) is not { } evt
                || !string.Equals(evt.Event, CloseWebViewEvent, StringComparison.OrdinalIgnoreCase))
                return;

            var close = JsonConvert.DeserializeObject<CloseWebViewEventModel>(message);
            var reason = close?.Status?.ToLowerInvariant() switch
            {
                "success" => WebViewClosureReasonEnum.Completed,
                "cancel" or "cancelled" => WebViewClosureReasonEnum.Cancelled,
                _ when close?.HttpStatusCode is null or < 400 => WebViewClosureReasonEnum.Completed,
                _ => WebViewClosureReasonEnum.Error,
            };
            HasError = reason is WebViewClosureReasonEnum.Error;

            // Whoever opened the view decides what closing means; with nobody listening it just leaves its tab.
            if (Closing is null)
                _ = InnerNavigation?.PopAsync();
            else
                Closing.InvokeCancellable(new CancellableEvent<WebViewClosureReasonEnum>(reason));
        });
    }
}
