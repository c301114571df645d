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
/// A page of the grocer's web site shown inside the app, pushed on a tab of MasterPage or shown by WebViewPage, with
/// the chrome its MasterPageOptions give it (navigation bar, back button and bottom menu unless its opener turns them
/// off). Its flags are the flyer options its callers name. The site's own pages talk back through messages, posted to
/// the web view's injected object: a "closeWebView" message raises Closing and, unless a listener handled it, leaves
/// the view; the others tell the app what the user did on the page (cart, favourites, AirMiles sign-in) and what the
/// site tracks.
/// </summary>
public class WebViewView : CustomContentView
{
    private const string CloseWebViewEvent = "closeWebView";
    private const string UpdateCartItemEvent = "updateCartItem";
    private const string FavouriteItemEvent = "favouriteItem";
    private const string AirMilesWidgetConnectedEvent = "airMilesWidgetConnected";
    private const string ViewItemEvent = "ga4_view_item";
    private const string BeginCheckoutEvent = "ga4_begin_checkout";
    private const string PurchaseEvent = "ga4_purchase";
    private const string TrackingEventPrefix = "ga4_";

    /// <summary>
    /// The name under which the site's pages reach the app (window.jsBridge.postMessage(message)).
    /// </summary>
    public const string InjectedObjectName = "jsBridge";

    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();
    private static IPerformanceTrackingService _performanceTracking => DependencyService.Get<IPerformanceTrackingService>();
    private static ICartService _cartService => DependencyService.Get<ICartService>();
    private static IOffersViewCartService _offersViewCartService => DependencyService.Get<IOffersViewCartService>();
    private static Food.Application.Caches.IFavouriteService _favouriteService => DependencyService.Get<Food.Application.Caches.IFavouriteService>();
    private static Food.Application.Caches.IUserCache _userCache => DependencyService.Get<Food.Application.Caches.IUserCache>();
    private static IAppConfigsService _appConfigs => DependencyService.Get<IAppConfigsService>();
    private static IDeepLinkCache _deepLinkCache => DependencyService.Get<IDeepLinkCache>();
    private static IDeepLinkService _deepLinkService => DependencyService.Get<IDeepLinkService>();
    private static Food.Services.Events.IEventsService _events => DependencyService.Get<Food.Services.Events.IEventsService>();

    private readonly WebViewTrackingLinkModel? _trackingData;
    private readonly bool _showProgressBarOnNavigationRequested;
    private readonly bool _enableCustomDeepLinks;
    private readonly AdvancedCustomWebView _webView;
    private bool _ready;

    public event Handler<CancellableEvent<WebViewClosureReasonEnum>>? Closing;

    /// <summary>
    /// Raised once, when the first page has loaded.
    /// </summary>
    public event Handler? WebViewReady;

    /// <param name="isTrackingSpecificFlyerPage">A flyer page tracked as a page of its own.</param>
    /// <param name="canDisplayFlyersOnClick">A click on its tab displays the flyers again (its first page).</param>
    /// <param name="isFlyerPage">A flyer page.</param>
    /// <param name="showProgressBarOnNavigationRequested">The progress bar shows again for each page the site
    /// navigates to, not only for the first one.</param>
    /// <param name="swipeTutorialText">The text of a flyer's swipe tutorial (no part of this build shows one).</param>
    /// <param name="enableProgressBar">A progress bar shows while the page loads.</param>
    /// <param name="swipeTutorialHidesAfterSeenOnce">The swipe tutorial shows once only.</param>
    /// <param name="isSpecificLinkPage">A page opened on a specific link (an aisle's, a search's, a product's).</param>
    /// <param name="enableCustomDeepLinks">Links to the app's own deep-link host open in the app.</param>
    public WebViewView(Uri uri, WebViewTrackingLinkModel? trackingData, bool isTrackingSpecificFlyerPage,
        bool canDisplayFlyersOnClick, bool isFlyerPage, bool showProgressBarOnNavigationRequested,
        string swipeTutorialText, bool enableProgressBar, bool swipeTutorialHidesAfterSeenOnce,
        bool isSpecificLinkPage, bool enableCustomDeepLinks)
    {
        Uri = uri;
        _trackingData = trackingData;
        CanDisplayFlyersOnClick = canDisplayFlyersOnClick;
        _showProgressBarOnNavigationRequested = showProgressBarOnNavigationRequested;
        _enableCustomDeepLinks = enableCustomDeepLinks;

        _webView = new AdvancedCustomWebView { Cookies = new System.Net.CookieContainer(), InjectedObjectName = InjectedObjectName };
        LoadUri();
        _webView.Navigating += WebView_Navigating;
        _webView.Navigated += WebView_Navigated;
        _webView.MessageReceived += WebView_MessageReceived;

        var content = new Grid { Children = { _webView } };
        if (enableProgressBar || showProgressBarOnNavigationRequested)
        {
            var loading = new ActivityIndicator { HorizontalOptions = LayoutOptions.Center, VerticalOptions = LayoutOptions.Center };
            loading.SetBinding(ActivityIndicator.IsRunningProperty, new Binding(nameof(IsLoading), source: this));
            loading.SetBinding(IsVisibleProperty, new Binding(nameof(IsLoading), source: this));
            content.Children.Add(loading);
        }

        Content = content;
    }

    /// <summary>
    /// The same page with its header in the given colours and <paramref name="title"/> drawn in
    /// <paramref name="headerTextColor"/>.
    /// </summary>
    public WebViewView(Uri uri, WebViewTrackingLinkModel? trackingData, Color headerBackgroundColor, Color headerTextColor,
        bool isTrackingSpecificFlyerPage, bool canDisplayFlyersOnClick, bool isFlyerPage,
        bool showProgressBarOnNavigationRequested, string title, bool enableProgressBar,
        bool swipeTutorialHidesAfterSeenOnce, bool isSpecificLinkPage, bool enableCustomDeepLinks)
        : this(uri, trackingData, isTrackingSpecificFlyerPage, canDisplayFlyersOnClick, isFlyerPage,
            showProgressBarOnNavigationRequested, string.Empty, enableProgressBar, swipeTutorialHidesAfterSeenOnce,
            isSpecificLinkPage, enableCustomDeepLinks)
    {
        Title = title;
        this.SetHeaderBackgroundColor(headerBackgroundColor);
        this.SetTitleView(new Label { Text = title, TextColor = headerTextColor, Style = StaticStyle.NavigationPageTitle });
    }

    public Uri Uri { get; }
    public bool CanDisplayFlyersOnClick { get; }
    public bool HasNavigationBar => this.GetNavigationBarVisibility() != Definitions.Enums.NavigationBarVisibilityEnum.Hidden;
    public bool HasBottomMenu => this.GetHasBottomMenu();
    public bool HasBackButton => this.GetHasBackButton();
    public bool HasSearchBar => this.GetTitleView() is Food.Views.OffersViews.SearchBar;
    public bool HasCloseButton => this.GetToolbarItemsView() is not null;

    /// <summary>
    /// True once a page failed to load or the site closed the view on an error.
    /// </summary>
    public bool HasError { get; private set; }

    protected override Task OnCustomAppearing()
    {
        if (_firstTimeForInstance)
        {
            _events.OnReloadWebView += Reload;
            _events.OnStoreChanged += () => Window is null ? Task.CompletedTask : UseMainThreadAsync(DisplayFlyers);
        }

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

    /// <summary>
    /// Loads the view's first page. The site knows the app's session by the cookies the API set (JSESSIONID): the web
    /// view sends those the API has now, as Android's web views share the app's cookies (a visitor's change of store
    /// opens a new session).
    /// </summary>
    private void LoadUri()
    {
        foreach (var cookie in DependencyService.Get<Food.Definitions.Gateways.IApiGateway>().Cookies)
            _webView.Cookies.Add(cookie);
        _webView.Source = new UrlWebViewSource { Url = Uri.AbsoluteUri };
    }

    /// <summary>
    /// A flyer page that displays the flyers on a click (of its tab), or after a change of store, goes back to its
    /// first page, the flyers (the site shows the session's store's).
    /// </summary>
    public void DisplayFlyers()
    {
        if (CanDisplayFlyersOnClick)
            LoadUri();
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

            IsLoading = !_ready || _showProgressBarOnNavigationRequested;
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
    /// A message from the page is a JSON event, handed by its name to what it is for: "closeWebView" closes the view with
    /// the status the page gives ("success", "cancel", or an error); "updateCartItem" (a quantity changed, an entry added
    /// or removed) sets the product's count and entry and reloads the cart's total, and an order placed ("ga4_purchase")
    /// leaves the cart empty; "favouriteItem" sets the product's favourite state; "airMilesWidgetConnected" gives the
    /// user the AirMiles balance the partner's sign-in showed; the site's tracking events ("ga4_...") are tracked.
    /// </summary>
    private void WebView_MessageReceived(AdvancedCustomWebView source, string message)
    {
        _ = HandleExceptionAsync(async () =>
        {
            switch (JsonConvert.DeserializeObject<EventModel>(message)?.Event)
            {
                case CloseWebViewEvent:
                    var close = JsonConvert.DeserializeObject<CloseWebViewEventModel>(message);
                    var reason = close?.Status?.ToLowerInvariant() switch
                    {
                        "success" => WebViewClosureReasonEnum.Completed,
                        "cancel" or "cancelled" => WebViewClosureReasonEnum.Cancelled,
                        _ when close?.HttpStatusCode is null or < 400 => WebViewClosureReasonEnum.Completed,
                        _ => WebViewClosureReasonEnum.Error,
                    };
                    HasError = reason is WebViewClosureReasonEnum.Error;

                    // A listener that takes the closing in hand marks it handled; otherwise the view leaves its tab (a
                    // listener that left it already leaves nothing to remove).
                    if (!Closing.InvokeCancellable(new CancellableEvent<WebViewClosureReasonEnum>(reason)))
                        _ = InnerNavigation?.RemoveAsync(this);
                    break;
                case UpdateCartItemEvent:
                    var item = JsonConvert.DeserializeObject<UpdateCartItemEventModel>(message)!;
                    _cartService.UpdateCartProductCount(item.Sku, item.Quantity ?? 0, item.InCart ? item.EntryNumber : null);
                    await _offersViewCartService.LoadAsync(forceReload: true);
                    break;
                case FavouriteItemEvent:
                    var favourite = JsonConvert.DeserializeObject<FavouriteItemEventModel>(message)!;
                    await _favouriteService.SetIsInFavouritesAsync(favourite.Sku, favourite.InFavourites);
                    break;
                case AirMilesWidgetConnectedEvent:
                    _userCache.User?.UpdateAirMilesBalance(JsonConvert.DeserializeObject<AirMilesWidgetConnectedEventModel>(message)!.ToBusiness());
                    break;
                case ViewItemEvent:
                    _trackingService.TrackWebViewItemPage(JsonConvert.DeserializeObject<WebViewTrackingEventModel>(message)!);
                    break;
                case BeginCheckoutEvent:
                    _performanceTracking.TrackBeginCheckoutPerformance(JsonConvert.DeserializeObject<WebViewTrackingEventModel>(message)!);
                    break;
                case PurchaseEvent:
                    _trackingService.TrackWebViewContentEvent(GetType(), JsonConvert.DeserializeObject<WebViewTrackingEventModel>(message)!);
                    _cartService.UpdateTotalProductCount(0);
                    break;
                case { } name when name.StartsWith(TrackingEventPrefix, StringComparison.Ordinal):
                    _trackingService.TrackWebViewContentEvent(GetType(), JsonConvert.DeserializeObject<WebViewTrackingEventModel>(message)!);
                    break;
            }
        });
    }
}
