/*
 * Starts a headless app, enters it as a member through the greeting, and fills the fields below
 * from the app's own services (product, coupon, aisle, offers product, card). The Made factories
 * read those fields, so InitializeAsync must finish before Make is called. Make uses a factory
 * from Made when there is one and otherwise falls back to a constructor whose parameters are all
 * optional. ResetAsync puts the main page back into a known state for each test, and DisposeAsync
 * shuts the app down.
 */
using Food.Application.Caches;
using Food.Application.UseCases.Coupons;
using Food.Application.UseCases.NewOffers.OffersViewProductCarousel;
using Food.Application.UseCases.Products;
using Food.Application.ViewModels.Account;
using Food.Application.ViewModels.Aisles;
using Food.Application.ViewModels.Coupons;
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using Food.Application.ViewModels.Products;
using Food.Application.ViewModels.QuickShop;
using Food.Components;
using Food.Components.Biometrics;
using Food.Components.Notifications;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Pages;
using Food.Pages.Account;
using Food.Pages.DebugPages.FeaturePages;
using Food.Pages.Onboarding;
using Food.Pages.Stores;
using Food.Resources;
using Food.Services;
using Food.Views.AccountViews;
using Food.Views.AislesViews;
using Food.Views.OffersViews;
using Food.Views.OffersViews.OffersViewProductCarousel;
using Food.Views.OnboardingViews;
using Food.Views.QuickShopViews;
using Food.Views.WebViews;
using JalbeRa.Definitions.Enums;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Screens;

/// <summary>
/// The BranoZo head, a member signed in on its main page, and what the screens that need it are opened with (the
/// program's own data from the API stand-in).
/// </summary>
public sealed class MemberApp : IAsyncLifetime
{
    /// <summary>
    /// Set by InitializeAsync; it stays null until then, and every other member goes through it.
    /// </summary>
    public HeadlessApp App { get; private set; } = null!;
    /// <summary>The main page shown now (the sign-in's last steps may open a new one after the first).</summary>
    public MasterPage Master => Food.App.MasterPage!;
    /// <summary>
    /// Recorded before signing in. The wait only returns once the shown page is a LoadingPage, so
    /// this holds LoadingPage's type or a type derived from it.
    /// </summary>
    public Type FirstPage { get; private set; } = null!;

    /// <summary>
    /// These five fields are filled on the main thread at the end of InitializeAsync. A Made
    /// factory that reads them before then gets null.
    /// </summary>
    private ProductViewModel _product = null!;
    private CouponViewModel _coupon = null!;
    private AisleTreeViewModel _aisle = null!;
    private OffersViewProductViewModel _offersProduct = null!;
    private CardViewModel _card = null!;

    /// <summary>The pages and views whose constructors ask for something, each made as its callers make it.</summary>
    public static readonly Dictionary<Type, Func<MemberApp, object>> Made = new()
    {
        [typeof(BiometricsAlreadyActiveDrawer)] = _ => new BiometricsAlreadyActiveDrawer("Lee", "Ann"),
        [typeof(ToastPopup)] = _ => new ToastPopup("Saved", ToastTypeEnum.Success, true),
        [typeof(ProductScanResultDrawer)] = m => new ProductScanResultDrawer(m._product),
        [typeof(AddCardPage)] = _ => new AddCardPage(AddCardView.ForStoreLoyalty()),
        [typeof(CouponsDetailsPage)] = m => new CouponsDetailsPage(new CouponDetailsView(m._coupon)),
        [typeof(FullScreenCardPage)] = _ => new FullScreenCardPage(DeviceRotation.Rotation90),
        [typeof(JoinProgramPage)] = _ => JoinProgramPage.ForCurrentLoyalty(),
        [typeof(OnboardingPage_Dortevik)] = _ => new OnboardingPage_Dortevik(new TaskCompletionSource<bool>()),
        [typeof(OnboardingPage_SansDortevik)] = _ => new OnboardingPage_SansDortevik(new TaskCompletionSource<bool>()),
        [typeof(StoreSelectionPage)] = _ => new StoreSelectionPage(new TaskCompletionSource<bool>(), showBackButton: true),
        [typeof(WebViewPage)] = _ => new WebViewPage(DependencyService.Get<IWebViewService>().GetNeedHelpWebView()),
        [typeof(BenefitsDrawer_Dortevik)] = _ => new BenefitsDrawer_Dortevik(true),
        [typeof(LostOrStolenCardDrawer)] = m => new LostOrStolenCardDrawer(m._card, false),
        [typeof(AisleView)] = m => new AisleView(m._aisle, StaticResource.GetAisleBackground(m._aisle.Id)),
        [typeof(CouponDetailsView)] = m => new CouponDetailsView(m._coupon),
        [typeof(LargeCouponWithDetails)] = m => new LargeCouponWithDetails { Coupon = m._coupon },
        [typeof(OffersViewProductVarietiesDrawerView)] = m => new OffersViewProductVarietiesDrawerView(m._offersProduct, "headless"),
        [typeof(JoinProgramView_AirMiles)] = _ => new JoinProgramView_AirMiles(new TaskCompletionSource<bool>()),
        [typeof(JoinProgramView_Dortevik)] = _ => new JoinProgramView_Dortevik(new TaskCompletionSource<bool>(), true),
        [typeof(JoinProgramView_ThunderBucks)] = _ => new JoinProgramView_ThunderBucks(new TaskCompletionSource<bool>()),
        [typeof(LoyaltyDashboard)] = _ => new LoyaltyDashboard(true),
        [typeof(LoyaltyDashboard_Dortevik)] = _ => new LoyaltyDashboard_Dortevik(false),
        [typeof(QuickShop_ExportFavouritesDrawer)] = _ => new QuickShop_ExportFavouritesDrawer(new QuickShopFavouritesViewModel()),
        [typeof(WebViewView)] = _ => DependencyService.Get<IWebViewService>().GetNeedHelpWebView(),
    };

    /// <summary>
    /// The Made table takes precedence. For any other type, First picks the first public
    /// constructor whose parameters are all optional; a parameterless one qualifies because All
    /// over no parameters is true. If no constructor qualifies, First throws
    /// InvalidOperationException.
    /// </summary>
    public object Make(Type type)
    {
        if (Made.TryGetValue(type, out var make))
            return make(this);
        var constructor = type.GetConstructors().First(c => c.GetParameters().All(p => p.IsOptional));
        // An optional parameter with no recorded default reports DBNull as its DefaultValue, and
        // that is passed on as null.
        return constructor.Invoke(constructor.GetParameters().Select(p => p.DefaultValue is DBNull ? null : p.DefaultValue).ToArray());
    }

    public async Task InitializeAsync()
    {
        // The app has to be running before its first page can be awaited.
        App = await HeadlessApp.StartAsync();
        // The first page is captured here, before sign-in, because entering the app replaces it.
        FirstPage = (await App.WaitForAsync<Page>(page => page is LoadingPage)).GetType();
        await App.EnterAsMemberAsync();
        // Lets the loads started by the sign-in finish before the services are queried below.
        await App.SettleAsync();
        await App.OnMainAsync(async () =>
        {
            _product = (await DependencyService.Get<ISearchProductsBySku>().ExecuteAsync(["20000001"]))[0];
            _coupon = (await DependencyService.Get<IGetCoupons>().ExecuteAsync()).coupons[0];
            // BranoZo sells nothing online (EnableEcomm off): the aisles come from the server as the aisles use case
            // would fetch them.
            _aisle = AisleTreeViewModel.FromBusiness((await DependencyService.Get<IApiGateway>().GetAllAislesAsync()).First());
            // The fixture keeps the first product of the personalized flyers result.
            _offersProduct = (await DependencyService.Get<IGetPersonalizedFlyers>().ExecuteAsync(false, true, default))[0];
            // User is dereferenced without a check; EnterAsMemberAsync above is what makes a
            // signed-in user present.
            var user = DependencyService.Get<IUserCache>().User!;
            _card = new CardViewModel(user.PrimaryCard!, user.StoreLoyalty, true);
        });
    }

    /// <summary>The main page as a test starts on it: nothing over it, no modal, every tab at its root, the given tab
    /// shown.</summary>
    public async Task ResetAsync(NavigationStackEnum shownTab)
    {
        // Every step runs on the main thread, because it drives navigation on the live pages.
        await App.OnMainAsync(async () =>
        {
            // Pops the window's pushed pages without animation before the modals and tabs are
            // handled.
            await App.Window.Page!.Navigation.PopToRootAsync(false);
            var master = Food.App.MasterPage!;
            // Pops modals one at a time until the stack is empty, since a test may leave several
            // open.
            while (master.ModalStack.Count > 0)
                await master.PopModalAsync();
            // Visits each of the five tabs with thenPopToRoot so every tab's stack is back at its
            // root, whichever tab ends up shown.
            foreach (var tab in new[] { NavigationStackEnum.Offers, NavigationStackEnum.Flyer, NavigationStackEnum.Aisles,
                         NavigationStackEnum.QuickShop, NavigationStackEnum.Account })
                await master.SwitchToTabAsync(tab, thenPopToRoot: true);
            // Only after all tabs are reset is the requested tab switched to, so it is the one
            // left showing.
            await master.SwitchToTabAsync(shownTab);
        });
        // Waits outside the main-thread block for the navigation's follow-up work to settle before
        // the test starts.
        await App.SettleAsync();
    }

    /// <summary>
    /// Ends the app started in InitializeAsync.
    /// </summary>
    public async Task DisposeAsync() => await App.DisposeAsync();
}
