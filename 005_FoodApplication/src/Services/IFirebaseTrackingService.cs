/*
 * Declares the app's analytics contract: user properties, event calls for account, coupon, card,
 * cart, store, flyer, order, web view and performance activity, and builders that return web view
 * link models. Most event calls take the calling view's Type first. The builders return
 * WebViewTrackingLinkModel, the type TrackWebView accepts, so a caller can build link data and
 * then pass it on. Many events come as overload pairs: one for ProductViewModel and one for the
 * offers carousel product, or one for a view model and one for a plain string or exception.
 */
using System.Collections.ObjectModel;
using Food.Application.ViewModels.Account;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Application.ViewModels.Aisles;
using Food.Application.ViewModels.Coupons;
using Food.Application.ViewModels.Favourites;
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Offers.Header;
using Food.Application.ViewModels.Orders;
using Food.Application.ViewModels.Products;
using Food.Application.ViewModels.Stores;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Coupons;
using Food.Definitions.Models.Products;
using Food.Definitions.Models.Tracking;
using Food.Definitions.Models.WebViews;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Services;

namespace Food.Application.Services;

public interface IFirebaseTrackingService
{
    /// <summary>
    /// Takes no input, so any store data it sets up comes from state the implementation reads on
    /// its own.
    /// </summary>
    void InitializeStoreTrackingData();
    /// <summary>
    /// Like the fidelity and segment setters below, it gets no value from the caller; only the
    /// buyer setter has its value passed in.
    /// </summary>
    void SetUserId();
    void SetUserFidelityProgramm();
    void SetUserSegmentFidelity();
    void SetUserBuyer(bool isBuyer);
    /// <summary>
    /// Three overloads take the outbound link as a string, as a Uri, or as a terms-acceptance
    /// exception; the exception form has no link text parameter.
    /// </summary>
    void TrackOutboutLink(Type viewType, string outBoundUrl, string linkText);
    void TrackOutboutLink(Type viewType, Uri outBoundUrl, string linkText);
    void TrackOutboutLink(Type viewType, MustAcceptTermsAndConditionsException mustAcceptTermsAndConditionsException);

    /// <summary>
    /// The account events from here to the profile parameters event take only the view type. The
    /// receipt subscription also gets the consent view model, and the deletion error also gets the
    /// exception.
    /// </summary>
    void TrackSignUp(Type viewType);
    void TrackLogin(Type viewType);
    void TrackBiometricsActivation(Type viewType);
    void TrackBiometricsDeactivated(Type viewType);
    void TrackSignUpLater(Type viewType);
    void TrackAccountReceiptPreferences(Type viewType);
    void TrackEReceiptSubscribe(Type viewType, ElectronicReceiptConsentViewModel electronicReceiptConsentViewModel);
    void TrackAccountDelete(Type viewType);
    void TrackAccountDeleteDortevik(Type viewType);
    void TrackDeleteAccountConfirmation(Type viewType);
    void TrackAccountDeletionError(Type viewType, Exception exception);
    void TrackAccountProfileLegal(Type viewType);
    void TrackAccountProfileParameters(Type viewType);

    /// <summary>
    /// A single clip and a coupon view take a CouponViewModel, while the all-available clip takes
    /// raw CouponModel items and no view type.
    /// </summary>
    void TrackCouponClip(Type viewType, CouponViewModel coupon);
    void TrackAllAvailableCouponClip(IEnumerable<CouponModel> coupons);
    /// <summary>
    /// isFirstAppearance lets the caller mark the first showing of this coupon apart from later
    /// ones.
    /// </summary>
    void TrackCouponView(Type viewType, CouponViewModel coupon, bool isFirstAppearance);
    void TrackCouponClipAll(Type viewType);
    /// <summary>
    /// Receives the current and active coupon lists as MAUI View collections rather than coupon
    /// models, plus a flag for whether the list is currently apparent.
    /// </summary>
    void TrackCouponsView(
        Type viewType,
        bool isCurrentlyApparent,
        ObservableCollection<View> currentCoupons,
        ObservableCollection<View> activeCoupons);

    /// <summary>
    /// Overloaded for the tree-shaped and the flat aisle view model; the overload is chosen by the
    /// type the caller already holds.
    /// </summary>
    void TrackAisleSelection(Type viewType, AisleTreeViewModel aisle);
    void TrackAisleSelection(Type viewType, AisleViewModel aisle);

    void TrackAisleProductLocationSelection(Type viewType);

    /// <summary>
    /// The three steps go with AddDortevikCardStepEnum: card number, postal code, profile.
    /// </summary>
    void TrackLoyaltyCardLinkStep1(Type viewType);
    void TrackLoyaltyCardLinkStep2(Type viewType);
    void TrackLoyaltyCardLinkStep3(Type viewType);

    void TrackCardLinkStep1(Type viewType);
    /// <summary>
    /// In this second trio, only this step carries a validity flag; leaving it out passes false.
    /// </summary>
    void TrackCardLinkStep2(Type viewType, bool isCardValid = false);
    void TrackCardLinkStep3(Type viewType);

    void TrackCardLink(Type viewType, string cardNumberInputMethodUsed);
    void TrackCardLinkCreate(Type viewType);
    void TrackLoyaltyBenefits(Type viewType);
    void TrackJoinLoyaltyProgramm(Type viewType);
    /// <summary>
    /// One overload reads the card-entry view model and has the same false-by-default validity
    /// flag; the other takes an exception instead.
    /// </summary>
    void TrackCardLinkError(Type viewType, AddCardViewModel_Dortevik addCardViewModel, bool isCardValid = false);
    void TrackCardLinkError(Type viewType, Exception exception);
    void TrackCardCreateView(Type viewType);
    void TrackCardCreated(Type viewType);
    void TrackCardCreationConfirmation(Type viewType);

    /// <summary>
    /// Receives whether the card is being disabled as stolen.
    /// </summary>
    void TrackCardDisable(Type viewType, bool isStolen);
    /// <summary>
    /// Both newsletter events take the same card-entry view model type and differ only in the event
    /// they name.
    /// </summary>
    void TrackNewsletterSubscriptionDortevik(Type viewType, AddCardViewModel_Dortevik viewModelDortevik);
    void TrackNewsletterSubscriptionValrolia(Type viewType, AddCardViewModel_Dortevik viewModelDortevik);
    void TrackAdClicked(Type viewType, AdViewModel adViewModel);

    void TrackQuickShopExportAllFavorites(Type viewType);
    void TrackQuickShopExportSelectedFavorite(Type viewType);

    /// <summary>
    /// Each cart event exists once per product type. Parameter order differs between them: add
    /// takes the list name before originalQuantity, and remove takes originalQuantity first, so
    /// positional calls must follow each signature.
    /// </summary>
    void TrackAddToCart(Type viewType, ProductViewModel product, string trackingItemsListName, int originalQuantity);
    void TrackAddToCart(Type viewType, OffersViewProductCarouselViewModel.OffersViewProductViewModel product, string trackingItemsListName, int originalQuantity);
    void TrackItemSelection(Type viewType, ProductViewModel product, string trackingItemsListName);
    void TrackItemSelection(Type viewType, OffersViewProductCarouselViewModel.OffersViewProductViewModel product, string trackingItemsListName);
    void TrackRemoveFromCart(Type viewType, ProductViewModel product, int originalQuantity, string trackingItemsListName);
    void TrackRemoveFromCart(Type viewType, OffersViewProductCarouselViewModel.OffersViewProductViewModel product, int originalQuantity, string trackingItemsListName);
    /// <summary>
    /// The wishlist and variety-page events follow the same two-type pattern, without quantities.
    /// </summary>
    void TrackAddToWhishlist(
        Type viewType,
        OffersViewProductCarouselViewModel.OffersViewProductViewModel product,
        string trackingItemsListName);
    void TrackAddToWhishlist(
        Type viewType,
        ProductViewModel product,
        string trackingItemsListName);
    void TrackProductVarietiesPage(Type viewType, List<ProductViewModel> variants);
    void TrackProductVarietiesPage(
        Type viewType,
        List<OffersViewProductCarouselViewModel.OffersViewProductViewModel> variants);
    /// <summary>
    /// Takes the raw scan result text together with a product view model passed as isWithProduct.
    /// </summary>
    void TrackScanProduct(Type viewType, string scanResult, ProductViewModel isWithProduct);
    /// <summary>
    /// Receives one checkable product for each toggle of mass insertion into the cart.
    /// </summary>
    void TrackToggleMassInsertionToCart(Type viewType, CheckableProductViewModel checkableProduct);

    void TrackStoreSaveAsFavourite(Type viewType);
    void TrackStoreDirections(Type viewType);

    void TrackFlyerView20Seconds(Type viewType);

    void TrackMyOffersView(Type viewType);

    /// <summary>
    /// Receives the order plus a read-only list of order statuses, so one call can cover a chosen
    /// set of statuses rather than a single one.
    /// </summary>
    void TrackOrderFollowUp(
        Type viewType,
        OrderViewModel order,
        IReadOnlyList<OrderStatusEnum> trackOrderFollowUpStatuses);

    // PAGE TRACKING
    void TrackLoadingLandingPage(Type viewType);
    /// <summary>
    /// Page-view events: most take only the view type, and a few add a flag or the object being
    /// shown.
    /// </summary>
    void TrackLoadingWelcomePage(Type viewType);

    void TrackAccountProfileAndPreferencePage(Type viewType);
    void TrackMyAccountPage(Type viewType);
    /// <summary>
    /// The same isFromProfile flag also appears in the drawer and details events below, so one
    /// caller value can feed all three.
    /// </summary>
    void TrackAccountPreferredStore(Type viewType, bool isFromProfile);

    void TrackStoreLocatorSearchPage(Type viewType);
    /// <summary>
    /// Carries the whole drawer state when it is resized: the filtered list, the selected store,
    /// the requested content height, and flags for profile entry, panning and the minimized state.
    /// </summary>
    void TrackStoreOnDrawerResized(
        Type viewType,
        IReadOnlyList<StoreViewModel> filteredStores,
        StoreViewModel selectedStore,
        double contentHeightRequest,
        bool isFromProfile,
        bool isPanning,
        bool isMinimized);
    void TrackStoreDetailsPage(
        Type viewType,
        StoreViewModel store,
        bool isFromProfile);

    void TrackStoreLocatorStoreListPage(Type viewType);

    void TrackAislePage(Type viewType, AisleTreeViewModel aisle);

    void TrackAislesPage(Type viewType);

    // Order history
    void TrackAccountOrderHistoryPage(
        Type viewType,
        bool isFirstTime);

    void TrackAccountLoyaltyBenefitsPage(
        Type viewType);

    // Card
    void TrackCardPage(Type viewType);

    // QuickShop
    void TrackQuickShopExportPage(Type viewType);
    void TrackQuickShopFavouritesPage(Type viewType);
    void TrackQuickShopPurchasesPage(Type viewType);
    void TrackQuickShopUsualsPage(Type viewType);
    void TrackProductScanFoundPage(Type viewType);
    void TrackSearchScanBarcodePage(Type viewType);
    void TrackSearchRecentlyScannedPage(Type viewType);

    void TrackLoyaltyCardScanPage(
        Type viewType);

    /// <summary>
    /// Both all-products flyer pages take whether the view is maximized.
    /// </summary>
    void TrackAllFlyerProductsPage(Type viewType, bool isMaximized);
    void TrackAllPersonalysedFlyerPage(Type viewType, bool isMaximized);
    void TrackFlyerPage(Type viewType);
    void TrackFlyerView(Type viewType);
    /// <summary>
    /// The flyer detail page and the aisle search page take the shown name or query as a plain
    /// string.
    /// </summary>
    void TrackFlyerDetailPage(
        Type viewType,
        string flyerName);

    void TrackAisleSearchResultsPage(
        Type viewType,
        string searchQuery);

    /// <summary>
    /// Takes a link model built by one of the Get builders at the end of this interface.
    /// </summary>
    void TrackWebView(
        Type viewType,
        WebViewTrackingLinkModel trackingData);

    /// <summary>
    /// Content events inside a web view use the separate event model, which TrackBeginCheckout and
    /// TrackWebViewItemPage also take.
    /// </summary>
    void TrackWebViewContentEvent(
        Type viewType,
        WebViewTrackingEventModel webViewTrackingEventModel);

    /// <summary>
    /// Checkout flow page views; each needs only the view type.
    /// </summary>
    void TrackeOrderReviewPage(Type viewType);
    void TrackCheckoutPage(Type viewType);
    void TrackOrderConfirmationPage(Type viewType);

    // MessageContextuel
    void TrackMessageContextualClicked(
        Type viewType,
        DeliveryNotificationViewModel deliveryNotificationViewModel);

    void TrackMessageContextualClosed(
        Type viewType,
        DeliveryNotificationViewModel deliveryNotificationViewModel);

    /// <summary>
    /// isFirstTimeForInstance lets the caller mark the first display within one instance.
    /// </summary>
    void TrackMessageContextualDisplayed(
        Type viewType,
        DeliveryNotificationViewModel deliveryNotificationViewModel,
        bool isFirstTimeForInstance);

    /// <summary>
    /// The string overloads serve messages that have no delivery notification model; only the
    /// string form of Displayed adds isVisible.
    /// </summary>
    void TrackMessageContextualClicked(
        Type viewType,
        string message);

    void TrackMessageContextualClosed(
        Type viewType,
        string message);

    void TrackMessageContextualDisplayed(
        Type viewType,
        string message,
        bool isFirstTimeForInstance,
        bool isVisible);

    void TrackRbcCardSubscription(Type viewType);

    /// <summary>
    /// Receives the retryable error event and a sequence of MAUI parent elements around the view
    /// involved.
    /// </summary>
    void TrackNotificationError(
        Type viewType,
        IEnumerable<Element> parents,
        RetryableEvent<RetryableException> retryable);

    void TrackHelpClick(Type viewType);

    // PERFORMANCE
    void TrackAppStartupPerformance(
        Type viewType,
        AppStartPerformanceModel appStartPerformanceModel);

    /// <summary>
    /// Each performance event takes a model type defined for its measurement; the login and
    /// begin-checkout events also take a tracking name string.
    /// </summary>
    void TrackViewPerformance(
        Type viewType,
        ViewPerformanceModel viewPerformanceModel);

    void TrackWebViewPerformance(
        Type viewType,
        WebViewPerformanceModel webViewPerformanceModel);

    void TrackLoginAttempt(
        Type viewType,
        string trackingName,
        AuthenticationPerformanceModel authenticationPerformanceModel);

    void TrackLoginResult(
        Type viewType,
        string trackingName,
        AuthenticationPerformanceModel authenticationPerformanceModel);

    void TrackBeginCheckout(
        Type viewType,
        string trackingName,
        WebViewTrackingEventModel beginCheckoutWebViewTrackinEventModel);

    /// <summary>
    /// The checkout step is passed as a plain string, not a model.
    /// </summary>
    void TrackCheckoutStep(
        Type viewType,
        string checkoutStep);

    void TrackWebViewError(
        Type viewType,
        WebViewErrorTrackingModel webViewErrorModel);

    void TrackSessionStart(
        Type viewType,
        SessionStartTrackingModel sessionStartModel);

    /// <summary>
    /// Crash data arrives here as a model, while IPerformanceTrackingService.TrackCrash takes only
    /// an exception type string.
    /// </summary>
    void TrackCrash(
        Type viewType,
        AppCrashTrackingModel appCrashModel);

    /// <summary>
    /// Takes no view type, unlike most other Track methods.
    /// </summary>
    void TrackWebViewItemPage(WebViewTrackingEventModel trackingEventModel);

    /// <summary>
    /// Sends a tracking model (page view, action or web view event) as one named event.
    /// </summary>
    void Track(JalbeRa.Definitions.Models.ITrackingModel trackingModel);

    /// <summary>
    /// None of the link builders from here to the end take a view type; most take no argument at
    /// all.
    /// </summary>
    WebViewTrackingLinkModel GetWebViewTrackingPageIdRewardChequeAddress();
    WebViewTrackingLinkModel GetWebViewTrackingPageIdCardCreate();
    WebViewTrackingLinkModel GetWebViewTrackingPageIdAisles(AisleTreeViewModel aisle);
    WebViewTrackingLinkModel GetWebViewCartTrackingData();
    WebViewTrackingLinkModel GetWebViewCheckoutTrackingData();
    WebViewTrackingLinkModel GetWebViewDeliveryAddressTrackingData();
    WebViewTrackingLinkModel GetWebViewNewsletterConsentTrackingData();
    WebViewTrackingLinkModel GetWebViewModifyAddressTrackingData();
    WebViewTrackingLinkModel GetWebViewOrderDetailsTrackingData();
    WebViewTrackingLinkModel GetWebViewPaymentMethodTrackingData();

    /// <summary>
    /// Six overloads build search-results link data from a product, a list of strings, either aisle
    /// type, a search suggestion, or nothing.
    /// </summary>
    WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData(ProductViewModel product);
    WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData(IReadOnlyList<string> product);
    WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData(AisleTreeViewModel aisle);
    WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData(AisleViewModel aisle);
    WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData(SearchSuggestionModel search);
    WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData();
    WebViewTrackingLinkModel GetWebViewPreferredStoreDetailsTrackingData();
    WebViewTrackingLinkModel GetWebViewProductSubstitutionTrackingData();
    WebViewTrackingLinkModel GetWebViewUnlimitedDeliveryTrackingData();
    WebViewTrackingLinkModel GetWebViewElectronicCommunicationsTrackingData();
    WebViewTrackingLinkModel GetWebViewTermsOfUsageTrackingData();
    WebViewTrackingLinkModel GetWebViewOnlineGroceryTrackingData();
    WebViewTrackingLinkModel GetWebViewLegalMentionCookiesTrackingData();
    WebViewTrackingLinkModel GetWebViewLegalMentionPrivacyTrackingData();
    WebViewTrackingLinkModel GetWebViewLegalMentionAccessibilityTrackingData();
    WebViewTrackingLinkModel GetWebViewProfileEmailTrackingData();
    WebViewTrackingLinkModel GetWebViewProductFinderSearchTrackingData();
    /// <summary>
    /// Differs from the aisles page id builder above by taking the flat aisle model rather than the
    /// tree model.
    /// </summary>
    WebViewTrackingLinkModel GetWebViewAisleTrackingData(AisleViewModel aisle);
}
