/*
 * Runs the signed-in quick shop screen, which has three tab chips (usuals, previous purchases,
 * favourites), each backed by a content view that loads itself. Choosing a tab sets CurrentTab,
 * and its change callback loads that tab's view and then publishes the view's sticky content
 * through the OneWayToSource StickyContent property. While the view is shown, it listens to the
 * cart-update event to keep TotalProductCount in step with the cart cache, and it stops listening
 * when it disappears. The cart button pushes the cart web view onto the inner navigation.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Components;
using Food.Extensions;
using Food.Components.Notifications;
using JalbeRa.Definitions.Services;
using Food.Resources;
using Food.Definitions.Models.Account;
using Food.Services.Events;
using Food.Services;
using Food.Services.EnvironmentConfigs;
using Food.Views.WebViews;
using JalbeRa.Controls;
using JalbeRa.Interfaces;

namespace Food.Views.QuickShopViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class QuickShopView_Connected
    : CustomContentView, IHandleStatusBars
{
    /// <summary>
    /// Each of these service properties calls DependencyService.Get on every access instead of
    /// holding an instance.
    /// </summary>
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    private static IEventsService _events => DependencyService.Get<IEventsService>();
    private static IWebViewService _webviewService => DependencyService.Get<IWebViewService>();

    public IAppContext AppContext => _appContext;

    /// <summary>
    /// The tabs a user has: the usuals only for a member (the XAML also asks for the Valrolia app), previous
    /// purchases where the app sells online or where the quick shop starts on them (BranoZo), so that the tab it
    /// starts on can be chosen again. The first tab is CurrentTabInit's.
    /// </summary>
    public QuickShopView_Connected()
    {
        // This is a get-only property, so membership is read once here and the tab's visibility
        // does not follow later changes to the user.
        ShowUsualsTab = _userCache.User?.AuthenticationStatus.IsMember() is true;

        InitializeComponent();
        this.TrackViewLoadingTime();
        // The tab chips are XAML elements, so the starting tab can only be chosen after
        // InitializeComponent has run.
        var first = CurrentTabInit();
        // Example: with EnableEcomm false and a non-member user, first is PreviousPurchasesTab, so
        // that tab is still shown and the starting tab stays reachable.
        ShowPreviousPurchasesTab = _env.EnableEcomm || first == PreviousPurchasesTab;
        BindingContext = this;

        // Only the starting chip is marked active, and the other two are cleared.
        foreach (var tab in new[] { UsualsTab, PreviousPurchasesTab, FavouritesTab })
            tab.IsActive = tab == first;
        // Moving CurrentTab from its null default fires the property-changed callback, which loads
        // this tab and sets StickyContent.
        CurrentTab = first;
    }

    public IEnvironmentConfigsService EnvConfigs => _env;

    protected override async Task OnCustomAppearing() => await HandleExceptionAsync(
        async () =>
        {
            // The handler is added on appearing and removed on disappearing, so it is attached
            // only while the view is shown.
            _events.OnUpdateCart +=
                UpdateTotalProductCount;

            // The count is read directly here because cart changes made while the view was hidden
            // raised no update in this view.
            UpdateTotalProductCount();
            await LoadTab();
        });

    protected override async Task OnCustomDisappearing() => await HandleExceptionAsync(
        async () =>
        {
            _events.OnUpdateCart -=
                UpdateTotalProductCount;
        });

    public async Task SetupStatusBars() => await CustomApp.ConfigureStatusBarsAsync(
        false, StaticResource.WhiteColor, JalbeRa.Enums.StatusBarTextStyleEnum.Dark);

    private Chip CurrentTabInit()
    {
        // Non-members start on previous purchases, and so do members in BranoZo or SyveLin
        // contexts.
        if (_userCache.User?.AuthenticationStatus.IsMember()
            is not true
            || AppContext.IsBranoZoOrSyveLin)
        {
            return PreviousPurchasesTab;
        }
        return UsualsTab;
    }

    public Chip CurrentTab
    {
        get => (Chip)GetValue(CurrentTabProperty);
        set => SetValue(CurrentTabProperty, value);
    }
    private static readonly BindableProperty CurrentTabProperty
        = BindableProperty<QuickShopView_Connected>
            .Create(x
                => x.CurrentTab,
            defaultValue: null,
            defaultBindingMode: BindingMode.OneWayToSource,
            propertyChanged: async (quickShopView, old, @new) =>
            {
                await HandleExceptionAsync(
                    async () =>
                    {
                        await quickShopView.LoadTab();

                        quickShopView
                            .UpdateStickyContent();
                    });
            });

    public View StickyContent
    {
        get => (View)GetValue(StickyContentProperty);
        set => SetValue(StickyContentProperty, value);
    }
    private static readonly BindableProperty StickyContentProperty
        = BindableProperty<QuickShopView_Connected>
            .Create(x
                => x.StickyContent,
            defaultBindingMode: BindingMode.OneWayToSource);

    public string TotalProductCount
    {
        get => (string)GetValue(TotalProductCountProperty);
        set => SetValue(TotalProductCountProperty, value);
    }
    /// <summary>
    /// The count is kept as a string for display and starts as "0" until the cart cache is read.
    /// </summary>
    public static readonly BindableProperty TotalProductCountProperty = BindableProperty.Create(nameof(TotalProductCount), typeof(string), typeof(QuickShopView_Connected), defaultValue: "0", defaultBindingMode: BindingMode.OneWayToSource, propertyChanged: null);

    public async Task AddErrorAsync(View errorMessage) => await HandleExceptionAsync(
        async () =>
        {
            await Popups.AddAsync(errorMessage);
        });

    public void SetFavoritesTab()
    {
        // CurrentTab is set before the flags, so the favourites load starts through the change
        // callback; the flags then bring the chips in line, since this path does not go through
        // Tab_Activated.
        CurrentTab = FavouritesTab;
        UsualsTab.IsActive = false;
        PreviousPurchasesTab.IsActive = false;
        FavouritesTab.IsActive = true;
    }

    private void UpdateStickyContent()
    {
        HandleException(() =>
        {
            // Maps the current chip to its content view; a chip that matches none of the three
            // yields null, which clears StickyContent.
            CustomContentView? tabView = CurrentTab == UsualsTab
            ? Usuals
            : CurrentTab == PreviousPurchasesTab
            ? PreviousPurchases
            : CurrentTab == FavouritesTab
            ? Favourites
            : null;

            View? contentToInject = tabView?
                .GetContentToInjectIntoAncestor();

            // Content that has no binding context of its own is bound to its tab view, so its
            // bindings resolve against that tab.
            if (contentToInject
                is { BindingContext: null })
            {
                contentToInject.BindingContext = tabView;
            }

            StickyContent = contentToInject;
        });
    }
    protected void Tab_Activated(Chip tab)
    {
        HandleException(() =>
        {
            UseLock(() =>
            {
                // Activation is ignored before a current tab exists or when the same chip is
                // activated again; otherwise the old chip is deactivated and the change callback
                // loads the new one.
                if (CurrentTab
                    is { }
                    && tab != CurrentTab)
                {
                    CurrentTab!.IsActive = false;
                    CurrentTab = tab;
                }
            });
        });
    }

    public bool ShowUsualsTab { get; }

    public bool ShowPreviousPurchasesTab { get; }

    /// <summary>
    /// Loads only the view of the current tab; refresh is passed through, and
    /// RefreshDeliveryNotification passes true.
    /// </summary>
    protected async Task LoadTab(bool refresh = false) => await HandleExceptionAsync(
        async () =>
        {
            if (CurrentTab == UsualsTab)
            {
                await Usuals.LoadAsync(refresh);
            }
            else if (CurrentTab == PreviousPurchasesTab)
            {
                await PreviousPurchases.LoadAsync(refresh);
            }
            else if (CurrentTab == FavouritesTab)
            {
                await Favourites.LoadAsync(refresh);
            }
        });

    /// <summary>
    /// The push runs under UseLockAsync, the async form of the UseLock guard that Tab_Activated
    /// uses.
    /// </summary>
    private async void CartButton_Clicked(object sender, EventArgs e) => await HandleExceptionAsync(
        async () =>
        {
            await UseLockAsync(async () =>
            {
                IInnerNavigation navigation = InnerNavigation;
                WebViewView cartView = await _webviewService.GetCartWebViewAsync();
                await navigation.PushAsync(cartView, false);
            });
        });

    private void UpdateTotalProductCount()
    {
        TotalProductCount = _cartCache.TotalProductCount.ToString();
    }

    private async Task RefreshDeliveryNotification() => await HandleExceptionAsync(
        async () =>
        {
            // The delivery notification refreshes first, and then the current tab reloads with
            // refresh set.
            await DeliveryNotification.InvokeRefreshRequestedAsync();
            await LoadTab(true);
        });
}
