/*
 * Registers the app's services, caches, stores and use cases with the MAUI DependencyService, so
 * that code anywhere can fetch them by interface, as the view models and helpers below do through
 * DependencyService.Get. Inject must run before any code fetches these interfaces. Register only
 * records an interface-to-class mapping. An instance is built on the first Get and, with the
 * default global fetch target, reused afterwards, so each service is shared app-wide state. The
 * two stores are built here instead, and each is registered as a ready instance under both a read
 * and a write interface. The SSO implementation is chosen once, at start-up, from the local-server
 * setting.
 */
using Food.Application.Caches;
using Food.Application.Caches.Implementations;
using Food.Application.Services;
using Food.Application.Services.Implementations;
using Food.Application.Stores.Carts;
using Food.Application.Stores.Implementations;
using Food.Application.Stores.Orders;
using Food.Application.UseCases.Account;
using Food.Application.UseCases.Account.Implementations;
using Food.Application.UseCases.App;
using Food.Application.UseCases.App.Implementations;
using Food.Application.UseCases.Aisles;
using Food.Application.UseCases.Authentication;
using Food.Application.UseCases.Authentication.Implementations;
using Food.Application.UseCases.Biometric;
using Food.Application.UseCases.Biometric.Implementations;
using Food.Application.UseCases.Cart;
using Food.Application.UseCases.CanadaPost;
using Food.Application.UseCases.Coupons;
using Food.Application.UseCases.FeatureToggles;
using Food.Application.UseCases.Favourites;
using Food.Application.UseCases.NewOffers.Coupons;
using Food.Application.UseCases.NewOffers.Header;
using Food.Application.UseCases.NewOffers.OffersTutorial;
using Food.Application.UseCases.NewOffers.OffersViewProductCarousel;
using Food.Application.UseCases.NewOffers.OrderProgressDrawer;
using Food.Application.UseCases.NewOffers.StoreProductFinder;
using Food.Application.UseCases.Orders;
using Food.Application.UseCases.Products;
using Food.Application.UseCases.QuickShop;
using Food.Application.UseCases.Stores;
using Food.Application.UseCases.Stores.Implementation;
using Food.Application.UseCases.Wallet;
using Food.Definitions.Configs;
using Food.Services;
using Food.Services.EnvironmentConfigs;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using JalbeRa.Services.Implementations;
using JalbeRa.Services.Xamarin.Essentials;

namespace Food.Application;

/// <summary>
/// Has no state of its own; every registration lands in the static DependencyService.
/// </summary>
public static class DependencyInjection
{
    /// <summary>
    /// Each call builds fresh OrderStore and CartStore objects and registers them again, along with
    /// every type mapping.
    /// </summary>
    public static void Inject()
    {
        DependencyService.Register<IDefaultUserSettingsService, DefaultUserSettingsService>();
        // Inside namespace Food.Application, the prefix Services. resolves to
        // Food.Application.Services, which ties the name to that namespace rather than to the
        // imported Food.Services or JalbeRa.Services.
        DependencyService.Register<Services.IUserSettingsService, Services.Implementations.UserSettingsService>();
        DependencyService.Register<IAuthenticationService, Services.Implementations.AuthenticationService>();
        // The cart service of Services.Implementations is the fuller of the two CartService classes
        // (it also keeps the cart cache and the quick-shop lists in step); it answers for the cart.
        DependencyService.Register<Services.ICartService, Services.Implementations.CartService>();
        // Cart operations for the offers view have their own service, separate from the
        // ICartService registered just above.
        DependencyService.Register<IOffersViewCartService, OffersViewCartService>();
        DependencyService.Register<IStoresService, StoresService>();
        // The JalbeRa browser and share interfaces are served by this project's classes;
        // BrowserService adds link tracking before it opens a URI.
        DependencyService.Register<IXamarijalbeRaBrowserService, BrowserService>();
        DependencyService.Register<IXamarijalbeRaShareService, XamarijalbeRaShareService>();
        DependencyService.Register<IOrdersService, OrdersService>();
        // Pointed at this machine (FOOD_SERVER_URL), the project's own FakeSsoService signs in;
        // otherwise the MSAL sign-in service does.
        if (LocalServerEnvironmentConfigs.IsLocalServer)
            DependencyService.Register<ISsoService, Food.Services.Implementations.FakeSsoService>();
        else
            DependencyService.Register<ISsoService, SsoService>();
        // The qualification makes AppContext mean the class in
        // Food.Application.Services.Implementations, not System.AppContext.
        DependencyService.Register<IAppContext, Services.Implementations.AppContext>();
        DependencyService.Register<IErrorService, ErrorService>();
        DependencyService.Register<IAppVersionService, AppVersionService>();
        // General app services follow, covering biometrics, product search, coupons, maintenance
        // checks, the user cache, tracking, ads, AirMiles, tutorials and performance tracking.
        DependencyService.Register<IBiometricUserService, BiometricUserService>();
        DependencyService.Register<IProductFinderService, ProductFinderService>();
        DependencyService.Register<ICouponsService, CouponsService>();
        DependencyService.Register<IServerMaintenanceService, ServerMaintenanceService>();
        DependencyService.Register<IUserCacheService, UserCacheService>();
        DependencyService.Register<IFirebaseTrackingService, Services.Implementations.FirebaseTrackingService>();
        DependencyService.Register<ITrackingService, Services.Implementations.TrackingService>();
        DependencyService.Register<IAdsService, AdsService>();
        DependencyService.Register<IAirMilesService, AirMilesService>();
        DependencyService.Register<ITutorialService, Services.Implementations.TutorialService>();
        DependencyService.Register<IPerformanceTrackingService, Services.Implementations.PerformanceTrackingService>();

        // The Firebase platform tracking layer is bound to the Android class here, with no
        // platform check around it.
        DependencyService.Register<IFirebasePlatformTrackingService, FirebasePlatformTrackingServiceAndroid>();

        // One OrderStore object serves both interfaces, so what writers put in through
        // IWriteableOrderStore is what readers see through IOrderStore. Two separate instances
        // would leave readers on their own empty data.
        var orderStore = new OrderStore();
        // RegisterSingleton keeps this exact object, so Get hands it back instead of building a
        // new one.
        DependencyService.RegisterSingleton<IOrderStore>(orderStore);
        DependencyService.RegisterSingleton<IWriteableOrderStore>(orderStore);

        // This uses the same shared-instance pairing as the order store, here for cart state.
        var cartStore = new CartStore();
        DependencyService.RegisterSingleton<ICartStore>(cartStore);
        DependencyService.RegisterSingleton<IWriteableCartStore>(cartStore);

        DependencyService.Register<IGetStoreProductFinderInfos, Application.UseCases.NewOffers.StoreProductFinder.Implementations.GetStoreProductFinderInfos>();
        DependencyService.Register<ILoadStoreData, LoadStoreData>();

        // Each cache becomes one shared instance once it is first fetched, so data cached by one
        // use case is visible to every other caller of the same interface.
        DependencyService.Register<ICouponCache, CouponCache>();
        // The Caches. prefix selects the favourites interface declared in Food.Application.Caches.
        DependencyService.Register<Caches.IFavouriteService, FavouriteService>();
        DependencyService.Register<IProductCache, ProductCache>();
        DependencyService.Register<IAislesCache, AislesCache>();
        DependencyService.Register<ICartCache, Application.Caches.Implementations.CartCache>();
        DependencyService.Register<IStoreCache, StoreCache>();
        DependencyService.Register<IAdsCache, AdsCache>();
        DependencyService.Register<ITutorialCache, TutorialCache>();
        DependencyService.Register<IQuickShopCache, QuickShopCache>();

        // Use cases follow, one interface per operation, grouped loosely by feature: account and
        // loyalty, products, orders, favourites, aisles, coupons, addresses, stores, sign-in,
        // biometrics, quick shop, feature toggles, cart delivery, wallet and tutorial.
        DependencyService.Register<ICheckAppVersion, CheckAppVersion>();
        DependencyService.Register<IValidateCard, ValidateCard>();
        DependencyService.Register<ILinkDortevikCardToAccount, LinkDortevikCardToAccount>();
        DependencyService.Register<ILinkLegacyCardToAccount, LinkLegacyCardToAccount>();
        DependencyService.Register<IDeactivateDortevikCard, DeactivateDortevikCard>();
        DependencyService.Register<IDeleteAccount, DeleteAccount>();
        DependencyService.Register<IRefreshAirMilesBalance, RefreshAirMilesBalance>();
        DependencyService.Register<IUnlinkCardFromAccount, UnlinkCardFromAccount>();
        DependencyService.Register<IUpdateAccountUserDetails, UpdateAccountUserDetails>();
        // The loyalty dashboard has four start-up variants: a member one and a not-member one for
        // IxviNia, and the same pair for AirMiles.
        DependencyService.Register<IInitializeLoyaltyDashboardIxviNia, InitializeLoyaltyDashboardIxviNia>();
        DependencyService.Register<IInitializeLoyaltyDashboardNotMemberIxviNia, InitializeLoyaltyDashboardNotMemberIxviNia>();
        DependencyService.Register<IInitializeLoyaltyDashboardAirMiles, InitializeLoyaltyDashboardAirMiles>();
        DependencyService.Register<IInitializeLoyaltyDashboardNotMemberAirMiles, InitializeLoyaltyDashboardNotMemberAirMiles>();
        DependencyService.Register<ICheckServerMaintenance, CheckServerMaintenance>();
        // Most product use cases live in UseCases.Products.Implementations, while
        // AutocompleteSearch and GetPopularSearches sit directly in UseCases.Products.
        DependencyService.Register<ISearchProductsBySku, UseCases.Products.Implementations.SearchProductsBySku>();
        DependencyService.Register<IGetProductByBarCode, UseCases.Products.Implementations.GetProductByBarCode>();
        DependencyService.Register<IStreamPreviouslyPurchasedProducts, UseCases.Products.Implementations.StreamPreviouslyPurchasedProducts>();
        DependencyService.Register<IAutocompleteSearch, UseCases.Products.AutocompleteSearch>();
        // The offers-view carousel has its own use cases for flyers, variants, favourites, ads and
        // cart changes, separate from the product ones.
        DependencyService.Register<IGetPersonalizedFlyers, Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations.GetPersonalizedFlyers>();
        DependencyService.Register<IGetPopularSearches, UseCases.Products.GetPopularSearches>();
        DependencyService.Register<IStreamUsualProducts, UseCases.Products.Implementations.StreamUsualProducts>();
        DependencyService.Register<IStreamPersonalizedFlyers, UseCases.Products.Implementations.StreamPersonalizedFlyers>();
        DependencyService.Register<IGetProductVariants, UseCases.Products.Implementations.GetProductVariants>();
        DependencyService.Register<IGetOffersViewProductVariants, Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations.GetOffersViewProductVariants>();
        // Adding, removing and updating a cart line from the carousel are three separate
        // registrations.
        DependencyService.Register<IAddProductToCart, Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations.AddProductToCart>();
        DependencyService.Register<IRemoveProductToCart, Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations.RemoveProductToCart>();
        DependencyService.Register<IUpdateProductToCart, Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations.UpdateProductToCart>();
        // Order history is loaded along three separate paths: previous, completed and current. The
        // single-order lookup for the order progress drawer comes from the NewOffers area.
        DependencyService.Register<IGetPreviousOrders, UseCases.Orders.Implementations.GetPreviousOrders>();
        DependencyService.Register<IInitializeOrdersCompleteHistory, UseCases.Orders.Implementations.InitializeOrdersCompleteHistory>();
        DependencyService.Register<ILoadCompletedOrders, UseCases.Orders.Implementations.LoadCompletedOrders>();
        DependencyService.Register<ILoadCurrentOrders, UseCases.Orders.Implementations.LoadCurrentOrders>();
        DependencyService.Register<ILoadPreviousOrders, UseCases.Orders.Implementations.LoadPreviousOrders>();
        DependencyService.Register<IGetOrder, UseCases.NewOffers.OrderProgressDrawer.Implementations.GetOrder>();
        DependencyService.Register<IGetGroupedFavourites, Application.UseCases.Favourites.Implementations.GetGroupedFavourites>();
        DependencyService.Register<IGetAllFavourites, UseCases.Favourites.Implementations.GetAllFavourites>();
        DependencyService.Register<IToggleProductInFavourites, Application.UseCases.Favourites.Implementations.ToggleProductInFavourites>();
        DependencyService.Register<IToggleOffersViewProductInFavourites, Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations.ToggleOffersViewProductInFavourites>();
        DependencyService.Register<IGetRootAisles, UseCases.Aisles.Implementations.GetRootAisles>();
        DependencyService.Register<IGetAllAisles, UseCases.Aisles.Implementations.GetAllAisles>();
        DependencyService.Register<IGetHeaderData, Application.UseCases.NewOffers.Header.Implementations.GetHeaderData>();
        DependencyService.Register<IGetHeaderAisles, Application.UseCases.NewOffers.Header.Implementations.GetHeaderAisles>();
        // Coupon clipping, unclipping and listing come first, then the coupon lists for the offers
        // view.
        DependencyService.Register<IClipAllCoupons, UseCases.Coupons.Implementations.ClipAllCoupons>();
        DependencyService.Register<IClipCoupon, UseCases.Coupons.Implementations.ClipCoupon>();
        DependencyService.Register<IGetCoupons, UseCases.Coupons.Implementations.GetCoupons>();
        DependencyService.Register<IUnclipCoupon, UseCases.Coupons.Implementations.UnclipCoupon>();
        DependencyService.Register<IGetOffersViewCoupons, Application.UseCases.NewOffers.Coupons.Implementations.GetOffersViewCoupons>();
        DependencyService.Register<IGetCouponsDetailsList, Application.UseCases.NewOffers.Coupons.Implementations.GetCouponsDetailsList>();
        DependencyService.Register<IExportProductList, Application.UseCases.Favourites.Implementations.ExportProductList>();
        DependencyService.Register<IGetOffersViewAds, Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations.GetOffersViewAds>();
        DependencyService.Register<IGetDeliveryNotification, Application.UseCases.NewOffers.Header.Implementations.GetDeliveryNotification>();
        DependencyService.Register<ISetElectronicReceiptConsent, SetElectronicReceiptConsent>();
        // These are the Canada Post address lookups: suggestions, refined suggestions and the
        // completed address.
        DependencyService.Register<IGetCanadaPostSuggestions, Application.UseCases.CanadaPost.Implementations.GetCanadaPostSuggestions>();
        DependencyService.Register<IGetCanadaPostCompletedAddress, Application.UseCases.CanadaPost.Implementations.GetCanadaPostCompletedAddress>();
        DependencyService.Register<IGetCanadaPostRefinedSuggestions, Application.UseCases.CanadaPost.Implementations.GetCanadaPostRefinedSuggestions>();
        // Store use cases cover listing and searching active stores, loading stores, saving the
        // preferred store, checking whether loyalty changed, and fetching delivery notifications.
        DependencyService.Register<IGetActiveStores, Application.UseCases.Stores.Implementation.GetActiveStores>();
        DependencyService.Register<ISearchActiveStores, Application.UseCases.Stores.Implementation.SearchActiveStores>();
        DependencyService.Register<ILoadStores, Application.UseCases.Stores.Implementation.LoadStores>();
        DependencyService.Register<ISavePreferredStore, Application.UseCases.Stores.Implementation.SavePreferredStore>();
        DependencyService.Register<IVerifyLoyaltyChanged, Application.UseCases.Stores.Implementation.VerifyLoyaltyChanged>();
        DependencyService.Register<IGetDeliveryNotifications, Application.UseCases.Stores.Implementation.GetDeliveryNotifications>();
        DependencyService.Register<ISignIn, Application.UseCases.Authentication.Implementations.SignIn>();
        DependencyService.Register<ISignUp, Application.UseCases.Authentication.Implementations.SignUp>();
        // The biometry use cases cover activation, disabling, checking for settings changes, setup
        // and biometric sign-in.
        DependencyService.Register<IActivateBiometry, ActivateBiometry>();
        DependencyService.Register<IDisableBiometry, DisableBiometry>();
        DependencyService.Register<IVerifyBiometrySettingsChanged, Application.UseCases.Biometric.Implementations.VerifyBiometrySettingsChanged>();
        DependencyService.Register<ISetupBiometry, Application.UseCases.Biometric.Implementations.SetupBiometry>();
        DependencyService.Register<IBiometricSignIn, Application.UseCases.Biometric.Implementations.BiometricSignIn>();
        DependencyService.Register<IAddAllSelectedProductsToCart, Application.UseCases.QuickShop.Implementations.AddAllSelectedProductsToCart>();
        // Feature toggles are saved, loaded and filled locally, each through its own use case.
        DependencyService.Register<ISaveFeatureToggles, SaveFeatureToggles>();
        DependencyService.Register<ILoadFeatureToggles, Application.UseCases.FeatureToggles.Implementations.LoadFeatureToggles>();
        DependencyService.Register<ILocalFillFeatureToggles, Application.UseCases.FeatureToggles.Implementations.LocalFillFeatureToggles>();
        // The cart use cases return delivery service information and detect a change of delivery
        // store.
        DependencyService.Register<IGetDeliveryServiceInfo, UseCases.Cart.Implementations.GetDeliveryServiceInfo>();
        DependencyService.Register<ICheckIfDeliveryStoreChange, UseCases.Cart.Implementations.CheckIfDeliveryStoreChange>();
        DependencyService.Register<IAddToWallet, Application.UseCases.Wallet.Implementation.AddToWallet>();
        DependencyService.Register<ICheckWalletAvailability, Application.UseCases.Wallet.Implementation.CheckWalletAvailability>();
        DependencyService.Register<IGetOffersTutorialInfo, Application.UseCases.NewOffers.OffersTutorial.Implementations.GetOffersTutorialInfo>();

        // Registers a ready Lazy whose factory returns an empty collection. Anything that fetches
        // Lazy<IEnumerable<IFirebaseTrackingService>> gets zero Firebase trackers when it reads
        // Value, regardless of the IFirebaseTrackingService registration above.
        DependencyService.RegisterSingleton(new Lazy<IEnumerable<IFirebaseTrackingService>>(() => []));
    }
}
