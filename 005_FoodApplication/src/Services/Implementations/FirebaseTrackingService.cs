using Food.Application.Caches;
using Food.Application.Extensions;
using Food.Application.Helpers;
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
using Food.Application.ViewModels.User;
using System.Collections.ObjectModel;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Coupons;
using Food.Definitions.Models.Tracking;
using Food.Definitions.Models.Products;
using Food.Definitions.Models.WebViews;
using JalbeRa.Controls;
using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Models;
using JalbeRa.Definitions.Services;
using JalbeRa.Extensions;
using JalbeRa.Definitions.Helpers;
using Plugin.Firebase.Analytics;
using JalbeRa.Services;
using Microsoft.Maui.Controls;

#pragma warning disable RS0030 // Do not use banned APIs
#pragma warning disable RS0030 // Do not use banned APIs
namespace Food.Application.Services.Implementations
{
    /// <inheritdoc cref="IFirebaseTrackingService"/>
    #pragma warning restore RS0030 // Do not use banned APIs
    #pragma warning restore RS0030 // Do not use banned APIs
    public class FirebaseTrackingService : IFirebaseTrackingService
    {
        /// <summary>
        /// A static field initializer, so it is resolved once, when the type is first initialized,
        /// and shared by every instance of the service. Every event sent by this class, and every
        /// user property it sets, goes through this one service.
        /// </summary>
        private static ITrackingService _trackingService = DependencyService.Get<ITrackingService>();
        /// <summary>
        /// Also resolved once for the type, but its properties are read on each call. The current
        /// user, preferred store, authentication type and login state therefore reflect the cache
        /// at the moment an event is built, not when the service was created.
        /// </summary>
        private static IUserCache _userCache = DependencyService.Get<IUserCache>();

        /// <summary>
        /// Expression-bodied, so unlike the two fields above, the app context is looked up through
        /// DependencyService on every access. SetUserBuyer and TrackDeleteAccountConfirmation read
        /// its app flags fresh each time they run.
        /// </summary>
        private static IAppContext _appContext => DependencyService.Get<IAppContext>();

        /// <summary>
        /// Last non-null pseudo URI seen by CommonParameters. An event whose PseudoUri is null
        /// reuses this value as its screen_name, so such events are reported against the most
        /// recent model that supplied one. It starts null, so before any such model is tracked,
        /// screen_name is null.
        /// </summary>
        private string _lastPseudoUri;
        /// <summary>
        /// Set once the store-list page view has been sent. It is cleared when the drawer closes
        /// while panning, and by InitializeStoreTrackingData. This keeps TrackStoreOnDrawerResized
        /// from sending the list page more than once per drawer opening, however many resize
        /// callbacks arrive.
        /// </summary>
        private bool _isStoreListAlreadyTrack;
        /// <summary>
        /// Set by TrackStoreDetailsPage and cleared by the list page, by a panning close and by
        /// InitializeStoreTrackingData. It keeps repeated resize callbacks from resending the
        /// details page while the same store stays selected in an open drawer.
        /// </summary>
        private bool _isStoreDetailsAlreadyTrack;
        /// <summary>
        /// Whether the previous resize reported a content height above zero. The next resize
        /// compares it with its own height to detect a move from open to closed: previous height
        /// above zero, new height exactly zero.
        /// </summary>
        private bool _isStoreDrawerWasOpen;

        /// <inheritdoc cref="IFirebaseTrackingService.InitializeStoreTrackingData"/>
        public void InitializeStoreTrackingData() =>
            this.TrackSafely(() =>
            {
                // With all three flags cleared, the next resize that shows stores or a selected
                // store sends its page views again. A height of 0 is not read as a closing until a
                // non-zero height has been seen at least once.
                _isStoreListAlreadyTrack = false;
                _isStoreDetailsAlreadyTrack = false;
                _isStoreDrawerWasOpen = false;
            });

        /// <inheritdoc/>
        public void SetUserId() =>
            this.TrackSafely(() => _trackingService?.SetUserId(_userCache.User?.Id?.ToString("N")));

        /// <inheritdoc cref="IFirebaseTrackingService.SetUserFidelityProgramm"/>
        public void SetUserFidelityProgramm() =>
            this.TrackSafely(() => _trackingService?.SetUserProperty("user_fidelity_program",
                _userCache.User?.StoreLoyalty switch
                {
                    LoyaltyProgramEnum.Dortevik => "dortevik",
                    LoyaltyProgramEnum.SansDortevik => "Sans Dortevik",
                    _ => null
                }));

        /// <inheritdoc cref="IFirebaseTrackingService.SetUserSegmentFidelity"/>
        public void SetUserSegmentFidelity() =>
            this.TrackSafely(() => _trackingService?.SetUserProperty("user_segment_fidelity",
                (_userCache.User?.AuthenticationStatus).IsConnected()
                    ? _userCache.User?.PrimaryCard is not null
                        ? "connected with card"
                        : "connected without card"
                    : null));

        /// <inheritdoc cref="IFirebaseTrackingService.SetUserBuyer"/>
        public void SetUserBuyer(bool isBuyer) => this.TrackSafely(() =>
        {
            // Starts empty and is replaced by the first matching app flag below. BranoZo is
            // checked before SyveLin, and SyveLin before Valrolia, so if several flags were true
            // the BranoZo property name would be used.
            var userBuyerPropertyName = string.Empty;

            if (_appContext.IsBranoZoApp)
            {
                userBuyerPropertyName = "user_is_branozo_buyer";
            }
            else if (_appContext.IsSyveLinApp)
            {
                userBuyerPropertyName = "user_is_syvelin_buyer";
            }
            else if (_appContext.IsValroliaApp)
            {
                userBuyerPropertyName = "user_is_valrolia_buyer";
            }

            // The flag is sent as lowercase text, "true" or "false", because bool.ToString yields
            // "True" or "False" and ToLower normalises it.
            _trackingService.SetUserProperty(userBuyerPropertyName, isBuyer.ToString().ToLower());
        });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackOutboutLink(Type, string, string)"/>
        public void TrackOutboutLink(Type viewType, string outBoundUrl, string linkText) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "outbound_link", new Dictionary<string, object>()
            {
                ["link_text"] = linkText?.TruncateWithEllipsis(),
                ["outbound_link_url"] = outBoundUrl?.TruncateWithEllipsis(),
            })));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackOutboutLink(Type, Uri, string)"/>
        public void TrackOutboutLink(Type viewType, Uri outBoundUrl, string linkText) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "outbound_link", new Dictionary<string, object>()
            {
                ["link_text"] = linkText?.TruncateWithEllipsis(),
                ["outbound_link_url"] = outBoundUrl?.ToString().TruncateWithEllipsis(),
            })));

        /// <summary>
        /// Overload for a terms-and-conditions exception. link_text is always an empty string, and
        /// the URL comes from the exception's WebViewToOpen. When the exception or that property is
        /// null, the ?. chain short-circuits, so neither ToString nor TruncateWithEllipsis runs and
        /// the URL parameter is null.
        /// </summary>
        public void TrackOutboutLink(Type viewType,
            MustAcceptTermsAndConditionsException mustAcceptTermsAndConditionsException) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "outbound_link", new Dictionary<string, object>()
            {
                ["link_text"] = string.Empty,
                ["outbound_link_url"] = mustAcceptTermsAndConditionsException?.WebViewToOpen?.ToString().TruncateWithEllipsis(),
            })));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackSignUp(Type)"/>
        public void TrackSignUp(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "sign_up", "method", _userCache?.AuthenticationType == AuthenticationType.Biometrics ?
                "biometrics" : "manual")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackLogin(Type)"/>
        public void TrackLogin(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "login", "method", _userCache?.AuthenticationType == AuthenticationType.Biometrics ?
                "biometrics" : "manual")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackBiometricsActivation(Type)"/>
        public void TrackBiometricsActivation(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "biometrics_activation")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackBiometricsDeactivated(Type)"/>
        public void TrackBiometricsDeactivated(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "biometrics_deactivated")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackSignUpLater(Type)"/>
        public void TrackSignUpLater(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "sign_up_later")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAccountReceiptPreferences(Type)"/>
        public void TrackAccountReceiptPreferences(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/my-account/profile/receipt-preferences", "My account", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackEReceiptSubscribe(Type, ViewModels.Account.ElectronicReceiptConsentViewModel)"/>
        public void TrackEReceiptSubscribe(Type viewType, ElectronicReceiptConsentViewModel electronicReceiptConsentViewModel) =>
            this.TrackSafely(() =>
            {
                // Only a consent set to true produces e_receipt_subscribe. Turning consent off
                // sends nothing, so there is no matching unsubscribe event.
                if (electronicReceiptConsentViewModel.Consent)
                {
                    Track(new ActionTrackingModel(viewType, "e_receipt_subscribe"));
                }
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAccountDelete(Type)"/>
        public void TrackAccountDelete(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "delete_account_intent")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAccountDeleteDortevik(Type)"/>
        public void TrackAccountDeleteDortevik(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "delete_account_intent", new Dictionary<string, object>()
            {
                ["description"] = "dortevik id deletion"
            })));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackDeleteAccountConfirmation(Type)"/>
        public void TrackDeleteAccountConfirmation(Type viewType) =>
            this.TrackSafely(() =>
            {
                // SyveLin is checked before BranoZo. The final else covers the remaining app, and
                // any app that sets neither of those flags.
                if (_appContext.IsSyveLinApp)
                {
                    Track(new ActionTrackingModel(viewType, "delete_account_confirmation", new Dictionary<string, object>()
                    {
                        ["description"] = "southmart account deletion"
                    }));
                }
                else if (_appContext.IsBranoZoApp)
                {
                    Track(new ActionTrackingModel(viewType, "delete_account_confirmation", new Dictionary<string, object>()
                    {
                        ["description"] = "eastmart account deletion"
                    }));
                }
                else
                {
                    Track(new ActionTrackingModel(viewType, "delete_account_confirmation", new Dictionary<string, object>()
                    {
                        ["description"] = "northmart account deletion"
                    }));
                }
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAccountDeletionError(Type, Exception)"/>
        public void TrackAccountDeletionError(Type viewType, Exception exception) =>
            this.TrackSafely(() =>
            {
                // Only the four exception types below map to an error_message event, each with a
                // "delete account | ..." description. A null exception matches no type pattern, so
                // it falls to default together with any other type, and nothing is sent.
                switch (exception)
                {
                    case LoyaltyProgramNotSupportedException:
                        Track(new ActionTrackingModel(viewType, "error_message", "error_description", "delete account | Loyalty program not supported."));
                        break;
                    case InvalidCardException:
                        Track(new ActionTrackingModel(viewType, "error_message", "error_description", "delete account | Invalid card."));
                        break;
                    case UnableToDeleteAccountException:
                        Track(new ActionTrackingModel(viewType, "error_message", "error_description", "delete account | Unable to delete account."));
                        break;
                    case MissingValroliaClientIdException:
                        Track(new ActionTrackingModel(viewType, "error_message", "error_description", "delete account | Missing northmart client Id."));
                        break;
                    default:
                        break;
                }
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAccountProfileLegal(Type)"/>
        public void TrackAccountProfileLegal(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/my-account/profile/legal", "My account", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAccountProfileParameters(Type)"/>
        public void TrackAccountProfileParameters(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/my-account/profile/parameters", "My account", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAccountProfileAndPreferencePage(Type)"/>
        public void TrackAccountProfileAndPreferencePage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/my-account/profile", "My account", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackUserSegmentFidelity"/>
        public void TrackUserSegmentFidelity() =>
            this.TrackSafely(() => _trackingService?.SetUserProperty("user_segment_fidelity",
                (_userCache.User?.AuthenticationStatus).IsConnected()
                    ? _userCache.User?.PrimaryCard is not null
                        ? "connected with card"
                        : "connected without card"
                    : null));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCouponClip(Type, CouponViewModel)"/>
        public void TrackCouponClip(Type viewType, CouponViewModel coupon) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "coupon_clip", coupon.GetTrackingInfo())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAllAvailableCouponClip(IEnumerable{CouponModel})"/>
        public void TrackAllAvailableCouponClip(IEnumerable<CouponModel> coupons) =>
            this.TrackSafely(() =>
            {
                // Sends one coupon_clip event per coupon, in enumeration order, and nothing for an
                // empty sequence. Each event uses the coupon model's own TrackingInfo rather than
                // a view model's GetTrackingInfo.
                foreach (var coupon in coupons)
                {
                    // No view type is passed here, so the screen_class computation receives null.
                    // If the model supplies no pseudo URI, screen_name falls back to the last one
                    // remembered in _lastPseudoUri.
                    Track(new ActionTrackingModel(null, "coupon_clip", coupon.TrackingInfo));
                }
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCouponView(Type, CouponViewModel, bool)"/>
        public void TrackCouponView(Type viewType, CouponViewModel coupon, bool isFirstAppearance) =>
            this.TrackSafely(() =>
            {
                // Both conditions must hold. A coupon that has appeared before, or whose status is
                // anything other than Available, produces no coupon_view.
                if (isFirstAppearance && coupon.Status == CouponStatusEnum.Available)
                {
                    Track(new ActionTrackingModel(viewType, "coupon_view", coupon.GetTrackingInfo()));
                }
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCouponClipAll(Type)"/>
        public void TrackCouponClipAll(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "coupon_clip_all")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCouponsView(Type, bool, ObservableCollection{View}, ObservableCollection{View})"/>
        public void TrackCouponsView(Type viewType, bool isCurrentlyApparent,
            ObservableCollection<View> currentCoupons, ObservableCollection<View> activeCoupons) =>
            this.TrackSafely(() =>
            {
                // Nothing is sent while the coupons view is not apparent, so a collection swap on
                // a hidden view records no page view.
                if (isCurrentlyApparent)
                {
                    // Compares object identity, not contents. When the displayed collection is the
                    // very same instance as the active-coupons collection, the available-coupons
                    // page is reported. Any other instance, even one holding identical items, is
                    // reported as the used-coupons page.
                    if (ReferenceEquals(currentCoupons, activeCoupons))
                    {
                        Track(new PageViewTrackingModel(viewType,
                            "app/my-offers/my-available-coupons", "My offers", "screen_view"));
                    }
                    else
                    {
                        Track(new PageViewTrackingModel(viewType,
                            "app/my-offers/my-used-coupons", "My offers", "screen_view"));
                    }
                }
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAisleSelection(Type, AisleViewModel)"/>
        public void TrackAisleSelection(Type viewType, AisleViewModel aisle) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "aisle_selection", "link_text", aisle.Name)));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAisleSelection(Type, AisleTreeViewModel)"/>
        public void TrackAisleSelection(Type viewType, AisleTreeViewModel aisle) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "aisle_selection", "link_text", aisle.Name)));

        /// <summary>
        /// The origin value is the fixed text "My offers" and does not vary with viewType or with
        /// the aisle being viewed.
        /// </summary>
        public void TrackAisleProductLocationSelection(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "product_location_search_intent", "origin", "My offers")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackLoyaltyCardLinkStep1(Type)"/>
        public void TrackLoyaltyCardLinkStep1(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/loyalty/card-link-step1", "Loyalty", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackLoyaltyCardLinkStep2(Type)"/>
        public void TrackLoyaltyCardLinkStep2(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/loyalty/card-link-step2", "Loyalty", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackLoyaltyCardLinkStep3(Type)"/>
        public void TrackLoyaltyCardLinkStep3(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/loyalty/card-link-step3", "Loyalty", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardLinkStep1(Type)"/>
        public void TrackCardLinkStep1(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "card_link_intent", "step", "1/3")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardLinkStep2(Type, bool)"/>
        public void TrackCardLinkStep2(Type viewType, bool isCardValid = false) =>
            this.TrackSafely(() => { if (!isCardValid) Track(new ActionTrackingModel(viewType,
                "card_link_intent", "step", "2/3")); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardLinkStep3(Type)"/>
        public void TrackCardLinkStep3(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "card_link_intent", "step", "3/3")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardLink(Type, string)"/>
        public void TrackCardLink(Type viewType, string cardNumberInputMethodUsed) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "card_link", "method", cardNumberInputMethodUsed)));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardLinkCreate(Type)"/>
        public void TrackCardLinkCreate(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/loyalty/card-link-create", "Loyalty", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackLoyaltyBenefits(Type)"/>
        public void TrackLoyaltyBenefits(Type viewType) =>
            this.TrackSafely(() =>
            {
                // The ! applies to the nullable WasMember first, so a null user gives null, which
                // ?? true turns into true. Traced: no user gives null, then true, so the page is
                // sent. WasMember false gives !false = true, so it is sent. WasMember true gives
                // false, so it is not.
                if (!_userCache.User?.WasMember ?? true)
                {
                    Track(new PageViewTrackingModel(viewType, "app/loyalty/benefits",
                        "Loyalty", "screen_view"));
                }
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackJoinLoyaltyProgramm(Type)"/>
        public void TrackJoinLoyaltyProgramm(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
            "app/my-offer/join-loyalty-program", "Loyalty", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardLinkError(Type, AddCardViewModel_Dortevik, bool)"/>
        public void TrackCardLinkError(Type viewType,
            AddCardViewModel_Dortevik addCardViewModel,
            bool isCardValid = false) =>
            this.TrackSafely(() =>
            {
                // A card already judged valid sends no error here. TrackCardLinkStep2 likewise
                // stays silent for a valid card, and both default isCardValid to false.
                if (!isCardValid)
                {
                    // A null or empty card number is reported as required. Whitespace-only text is
                    // not empty by this test, so it falls through to the "invalid" message below.
                    if (string.IsNullOrEmpty(addCardViewModel.CardNumber))
                    {
                        Track(new ActionTrackingModel(viewType,
                            "error_message", "error_description",
                            "card linking | Card number is required."));
                        // Returning here keeps a missing number from also being reported as
                        // invalid, so at most one error event is sent per call.
                        return;
                    }

                    Track(new ActionTrackingModel(viewType,
                        "error_message", "error_description",
                        "card linking | Card number is invalid."));
                }
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardLinkError(Type, Exception)"/>
        public void TrackCardLinkError(Type viewType, Exception ex) =>
            this.TrackSafely(() =>
            {
                // Maps card-linking exceptions to fixed descriptions prefixed "card linking | ".
                // InvalidCardException reuses the same text that the view-model overload sends for
                // a bad entered number. Any other type, or null, sends nothing.
                switch (ex)
                {
                    case AccountAlreadyHasCardException:
                        Track(new ActionTrackingModel(viewType,
                            "error_message", "error_description",
                            "card linking | Account already has a card."));
                        break;
                    case CardAlreadyLinkedToAnotherAccountException:
                        Track(new ActionTrackingModel(viewType,
                            "error_message", "error_description",
                            "card linking | Card number is already associated to another account."));
                        break;
                    case InvalidCardException:
                        Track(new ActionTrackingModel(viewType,
                            "error_message", "error_description",
                            "card linking | Card number is invalid."));
                        break;
                }
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardCreateView(Type)"/>
        public void TrackCardCreateView(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "card_create_intent")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardCreated(Type)"/>
        public void TrackCardCreated(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "card_create")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardCreationConfirmation(Type)"/>
        public void TrackCardCreationConfirmation(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/loyalty/card-creation-confirmation", "Card creation confirmation", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardDisable(Type, bool)"/>
        public void TrackCardDisable(Type viewType, bool isStolen) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "card_disable", "description", isStolen ?
                "card lost or stolen" : "other")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackNewsletterSubscriptionDortevik(Type, AddCardViewModel_Dortevik)"/>
        public void TrackNewsletterSubscriptionDortevik(Type viewType,
            AddCardViewModel_Dortevik viewModelDortevik) =>
                this.TrackSafely(() => { if (viewModelDortevik.SubscribeToNewsletter)
                    Track(new ActionTrackingModel(viewType,
                        "newsletter_subscribe", new Dictionary<string, object>() {
                            ["newsletter_name"] = "dortevik",
                            ["origin"] = "card link"
                        })); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackNewsletterSubscriptionValrolia(Type, AddCardViewModel_Dortevik)"/>
        public void TrackNewsletterSubscriptionValrolia(Type viewType,
            AddCardViewModel_Dortevik viewModelDortevik) =>
                this.TrackSafely(() => { if (viewModelDortevik.SubscribeToNewsletter)
                    Track(new ActionTrackingModel(viewType,
                        "newsletter_subscribe", new Dictionary<string, object>() {
                            ["newsletter_name"] = "northmart.example",
                            ["origin"] = "card link"
                        })); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAdClicked(Type, AdViewModel)"/>
        public void TrackAdClicked(Type viewType, AdViewModel adViewModel) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "internal_promo_click", new Dictionary<string, object>()
                {
                    ["internal_promo_placement"] = "my offers",
                    ["internal_promo_detail"] = $"top|{(string.IsNullOrWhiteSpace(adViewModel.Title) ? string.Empty : " | " + adViewModel.Title)}".TruncateWithEllipsis(),
                    ["link_url"] = adViewModel.Link.ForTrackingIfExternal(),
                })));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackQuickShopExportAllFavorites(Type)"/>
        public void TrackQuickShopExportAllFavorites(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
            "export_all_favourites")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackQuickShopExportSelectedFavorite(Type)"/>
        public void TrackQuickShopExportSelectedFavorite(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "export_selected_favourites")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAddToCart(Type, ProductViewModel, string, int)"/>
        public void TrackAddToCart(Type viewType, ProductViewModel product,
            string trackingItemsListName, int originalQuantity) =>
                this.TrackSafely(() => { if (product.IsInCart && product.IncrementalInputModel.Quantity != originalQuantity)
                    Track(new ActionTrackingModel(viewType, "add_to_cart",
                        product.GetTrackingInfo(trackingItemsListName,
                        product.IncrementalInputModel.Quantity - originalQuantity, false))); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAddToCart(Type, OffersViewProductCarouselViewModel.OffersViewProductViewModel, string, int)" />
        public void TrackAddToCart(Type viewType, OffersViewProductCarouselViewModel.OffersViewProductViewModel product,
            string trackingItemsListName, int originalQuantity) =>
                this.TrackSafely(() => { if (product.IsInCart && product.IncrementalInputModel.Quantity != originalQuantity)
                    Track(new ActionTrackingModel(viewType, "add_to_cart",
                        product.GetTrackingInfo(trackingItemsListName,
                        product.IncrementalInputModel.Quantity - originalQuantity, false))); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackItemSelection(Type, ProductViewModel, string)"/>
        public void TrackItemSelection(Type viewType, ProductViewModel product, string trackingItemsListName) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "select_item",
                product.GetTrackingInfo(trackingItemsListName, 0, true))));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackItemSelection(Type, OffersViewProductCarouselViewModel.OffersViewProductViewModel, string)"/>
        public void TrackItemSelection(Type viewType, OffersViewProductCarouselViewModel.OffersViewProductViewModel product, string trackingItemsListName) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "select_item",
                product.GetTrackingInfo(trackingItemsListName, 0, true))));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackRemoveFromCart(Type, ProductViewModel, int, string)"/>
        public void TrackRemoveFromCart(Type viewType, ProductViewModel product,
            int originalQuantity, string trackingItemsListName) =>
                this.TrackSafely(() => { if (product.IncrementalInputModel.Quantity != originalQuantity
                    || !product.IsInCart)
                    Track(new ActionTrackingModel(viewType, "remove_from_cart",
                        product.GetTrackingInfo(trackingItemsListName,
                        Math.Abs(originalQuantity - product.IncrementalInputModel.Quantity), false))); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackRemoveFromCart(Type, OffersViewProductCarouselViewModel.OffersViewProductViewModel, int, string)"/>
        public void TrackRemoveFromCart(Type viewType, OffersViewProductCarouselViewModel.OffersViewProductViewModel product,
            int originalQuantity, string trackingItemsListName) =>
                this.TrackSafely(() => { if (product.IncrementalInputModel.Quantity != originalQuantity
                    || !product.IsInCart)
                    Track(new ActionTrackingModel(viewType, "remove_from_cart",
                        product.GetTrackingInfo(trackingItemsListName,
                        Math.Abs(originalQuantity - product.IncrementalInputModel.Quantity), false))); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAddToWhishlist(Type, ProductViewModel, string)"/>
        public void TrackAddToWhishlist(Type viewType, ProductViewModel product, string trackingItemsListName) =>
            this.TrackSafely(() => { if ((bool)product.IsInFavourites)
                Track(new ActionTrackingModel(viewType, "add_to_wishlist",
                    product.GetTrackingInfo(trackingItemsListName, 1, false))); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAddToWhishlist(Type, OffersViewProductCarouselViewModel.OffersViewProductViewModel, string)"/>
        public void TrackAddToWhishlist(Type viewType, OffersViewProductCarouselViewModel.OffersViewProductViewModel product, string trackingItemsListName) =>
            this.TrackSafely(() => { if (product.IsInFavourites)
                Track(new ActionTrackingModel(viewType, "add_to_wishlist",
                    product.GetTrackingInfo(trackingItemsListName, 1, false))); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackProductVarietiesPage(Type, List{ProductViewModel})"/>
        public void TrackProductVarietiesPage(Type viewType, List<ProductViewModel> variants) =>
            this.TrackSafely(() => { if (variants?.Any() == true)
                Track(new PageViewTrackingModel(viewType,
                    "app/quick-shop/product-varieties", "Quick shop", "screen_view")); else
                Track(new PageViewTrackingModel(viewType,
                    "app/quick-shop/no-varieties", "Quick shop", "screen_view")); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackProductVarietiesPage(Type, List{OffersViewProductCarouselViewModel.OffersViewProductViewModel})"/>
        public void TrackProductVarietiesPage(Type viewType, List<OffersViewProductCarouselViewModel.OffersViewProductViewModel> variants) =>
            this.TrackSafely(() => { if (variants?.Any() == true)
                Track(new PageViewTrackingModel(viewType,
                    "app/quick-shop/product-varieties", "Quick shop", "screen_view")); else
                Track(new PageViewTrackingModel(viewType,
                    "app/quick-shop/no-varieties", "Quick shop", "screen_view")); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackScanProduct(Type, string, ProductViewModel)"/> 
        public void TrackScanProduct(Type viewType, string scanResult, ProductViewModel product) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "scan_product", new Dictionary<string, object>()
                {
                    ["search_term"] = scanResult,
                    ["search_case"] = product is not null
                        ? "with results" : "without results"
                })));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackToggleMassInsertionToCart(Type, CheckableProductViewModel)"/>
        public void TrackToggleMassInsertionToCart(Type viewType, CheckableProductViewModel checkableProduct) =>
            this.TrackSafely(() => { if (checkableProduct.Product.InMassInsertionMode)
                Track(new ActionTrackingModel(viewType, "add_to_cart",
                    checkableProduct.Product.GetTrackingInfo(
                        "cartStarterAccount", checkableProduct.Product.IncrementalInputModel.Quantity, false))); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackProductScanFoundPage(Type)"/>
        public void TrackProductScanFoundPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/search/scan-bar-code/product-found", "Search", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackSearchScanBarcodePage(Type)"/>
        public void TrackSearchScanBarcodePage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/search/scan-bar-code", "Search", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackSearchRecentlyScannedPage(Type)"/>
        public void TrackSearchRecentlyScannedPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/search/scan-bar-code/recently-scanned", "Search", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackLoyaltyCardScanPage(Type)"/>
        public void TrackLoyaltyCardScanPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/loyalty/card-scan", "Loyalty", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAllFlyerProductsPage(Type, bool)"/>
        public void TrackAllFlyerProductsPage(Type viewType, bool isMaximized) =>
            this.TrackSafely(() => { if (isMaximized)
                Track(new PageViewTrackingModel(viewType,
                    "app/flyer/all-flyer-products", "Flyer", "screen_view")); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAllPersonalysedFlyerPage(Type, bool)"/>
        public void TrackAllPersonalysedFlyerPage(Type viewType, bool isMaximized) =>
            this.TrackSafely(() => { if (isMaximized)
                Track(new PageViewTrackingModel(viewType,
                    "app/flyer/all-personalysed-flyer", "Flyer", "screen_view")); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackFlyerPage(Type)"/>
        public void TrackFlyerPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/flyer", "Flyer", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackFlyerView(Type)"/>
        public void TrackFlyerView(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "flyer_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackFlyerDetailPage(Type, string)"/>
        public void TrackFlyerDetailPage(Type viewType, string flyerName) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/flyer/product-detail/" + flyerName, "Flyer", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAisleSearchResultsPage(Type, string)"/>
        public void TrackAisleSearchResultsPage(Type viewType, string searchQuery) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/ailes/search-results/" + searchQuery, "Ailes", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackWebView(Type, WebViewTrackingLinkModel)" />
        public void TrackWebView(Type viewType, WebViewTrackingLinkModel trackingData) =>
            this.TrackSafely(() => { if (trackingData is not null
                && !string.IsNullOrEmpty(trackingData.TrackingPageId))
                Track(new PageViewTrackingModel(viewType, trackingData.TrackingPageId,
                    trackingData.ContentGroup, "screen_view")); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackWebViewContentEvent(Type, WebViewTrackingEventModel)" />
        public void TrackWebViewContentEvent(Type viewType,
            WebViewTrackingEventModel webViewTrackingEventModel) =>
            this.TrackSafely(() => Track(new WebviewTrackingModel(viewType, "WebView",
                webViewTrackingEventModel.Event?.Replace("ga4_", string.Empty),
                webViewTrackingEventModel.Ecommerce?.GetPurchaseInfoForTracking())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackStoreSaveAsFavourite(Type)"/>
        public void TrackStoreSaveAsFavourite(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "store_save_as_favourite")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackStoreDirections(Type)"/>
        public void TrackStoreDirections(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "store_directions")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackFlyerView20Seconds(Type)"/>
        public void TrackFlyerView20Seconds(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "flyer_view_20sec")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackMyOffersView(Type)"/>
        public void TrackMyOffersView(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/my-offers", "My offers", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackOrderFollowUp(Type, OrderViewModel, IReadOnlyList{OrderStatusEnum})"/>
        public void TrackOrderFollowUp(Type viewType,
            OrderViewModel order,
            IReadOnlyList<OrderStatusEnum> trackOrderFollowUpStatuses) =>
            this.TrackSafely(() => { if (order is not null
                && trackOrderFollowUpStatuses.Contains(order.Status))
                Track(new PageViewTrackingModel(viewType,
                    "app/my-offers/order-follow-up", "My offers", "screen_view")); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackLoadingLandingPage(Type)"/>
        public void TrackLoadingLandingPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/app-loading", "App loading", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackLoadingWelcomePage(Type)"/>
        public void TrackLoadingWelcomePage(Type viewType) =>
            this.TrackSafely(() => { if (!_userCache.IsUserLoggedIn)
                Track(new PageViewTrackingModel(viewType,
                    "app/welcome", "App loading", "screen_view")); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackMyAccountPage(Type)"/>
        public void TrackMyAccountPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/my-account", "My account", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAccountPreferredStore(Type, bool)"/>
        public void TrackAccountPreferredStore(Type viewType, bool isFromProfile) =>
            this.TrackSafely(() => { if (isFromProfile)
                Track(new PageViewTrackingModel(viewType,
                    "app/my-account/profile/preferred-store", "My account", "screen_view")); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackStoreLocatorSearchPage(Type)"/>
        public void TrackStoreLocatorSearchPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/store-locator/search", "Store locator", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackStoreOnDrawerResized(Type, IReadOnlyList{StoreViewModel}, StoreViewModel, double, bool, bool, bool)"/>
        public void TrackStoreOnDrawerResized(Type viewType, IReadOnlyList<StoreViewModel> filteredStores,
            StoreViewModel selectedStore, double contentHeightRequest,
            bool isFromProfile, bool isPanning, bool isMinimized) =>
                this.TrackSafely(() =>
                {
                    // Computed from the previous state before it is overwritten. The drawer counts
                    // as closing only when it was open on the last call and the new height is
                    // exactly 0.
                    var storedrawerIsClosing = _isStoreDrawerWasOpen && contentHeightRequest == 0;
                    // Updated right after use, so the next call compares against this call's
                    // height. Example: heights 300 then 0 give closing = false, then true. Heights
                    // 0 then 0 give false both times.
                    _isStoreDrawerWasOpen = contentHeightRequest > 0;

                    // A close only resets tracking when the user is panning. A height of 0 reached
                    // without panning skips this branch, and with height 0 the list check below
                    // fails too, so that call sends nothing.
                    if (isPanning && storedrawerIsClosing)
                    {
                        // These nested calls pass this service's own type from GetType() rather
                        // than viewType. The screen_class of these page views is therefore
                        // computed from the service class.
                        TrackStoreLocatorSearchPage(GetType());
                        // Clearing both flags after the search page lets the next opening of the
                        // drawer send the list and details page views again.
                        _isStoreListAlreadyTrack = false;
                        _isStoreDetailsAlreadyTrack = false;
                    }
                    else
                    {
                        // Sends the list page only when all of these hold: the drawer is not
                        // minimized, it has at least one store, no store is selected, its height
                        // is non-zero, and the list has not been tracked since the last reset.
                        // Example: 5 stores, no selection, height 250 and the flag false sends it
                        // once; a following resize to 260 finds the flag true and sends nothing.
                        if (isMinimized is false && filteredStores?.Any() is true
                            && selectedStore is null && contentHeightRequest is not 0 && _isStoreListAlreadyTrack is false)
                        {
                            TrackStoreLocatorStoreListPage(GetType());
                        }
                    }

                    // Independent of the branch above. It needs a selected store, a non-zero
                    // height, and no details page sent since the flag was last cleared. A closing
                    // call always has height 0, so it never sends details in the same call.
                    if (selectedStore is not null && contentHeightRequest is not 0 && _isStoreDetailsAlreadyTrack is false)
                    {
                        // TrackStoreDetailsPage sets the details flag itself, and that is what
                        // stops later resizes with the same selection from sending the page again.
                        TrackStoreDetailsPage(GetType(), selectedStore, isFromProfile);
                    }
                });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackStoreDetailsPage(Type, StoreViewModel, bool)"/>
        public void TrackStoreDetailsPage(Type viewType, StoreViewModel store, bool isFromProfile) =>
            this.TrackSafely(() =>
            {
                // The preferred-store path is used only when the call comes from the profile and
                // the store's Id equals the cached preferred store id. Every other case, including
                // a different store opened from the profile, sends the generic store-locator
                // details path.
                if (isFromProfile is true && _userCache.PreferredStoreId == store.Id)
                    Track(new PageViewTrackingModel(viewType,
                        "app/my-account/profile/preferred-store/details",
                        "Store locator", "screen_view"));
                else
                    Track(new PageViewTrackingModel(viewType,
                        "app/store-locator/store/details", "Store locator", "screen_view"));

                // Set after either page view, including when this method is called directly rather
                // than from the drawer handler. A later drawer resize then won't repeat the
                // details page until the flag is cleared.
                _isStoreDetailsAlreadyTrack = true;
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackStoreLocatorStoreListPage(Type)"/>
        public void TrackStoreLocatorStoreListPage(Type viewType) =>
            this.TrackSafely(() =>
            {
                Track(new PageViewTrackingModel(viewType,
                    "app/store-locator/store/list", "Store locator", "screen_view"));

                // Marking the list as tracked and clearing details means that once a store is
                // selected after returning to the list, its details page is sent again. Further
                // resizes of the list itself send nothing.
                _isStoreDetailsAlreadyTrack = false;
                _isStoreListAlreadyTrack = true;
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAislePage(Type, AisleTreeViewModel)"/>
        public void TrackAislePage(Type viewType, AisleTreeViewModel aisle) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/ailes/" + string.Join('/', aisle.Breadcrumb.TakeLast(2)
                    .Select(x => x.ToKebabCase().ToLowerInvariant())), "Ailes", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAislesPage(Type)"/>
        public void TrackAislesPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/ailes", "Ailes", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAccountOrderHistoryPage(Type, bool)"/>
        public void TrackAccountOrderHistoryPage(Type viewType, bool isFirstTime) =>
            this.TrackSafely(() => { if (isFirstTime)
                Track(new PageViewTrackingModel(viewType, "app/my-account/order-history",
                    "My account", "screen_view")); });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAccountLoyaltyBenefitsPage(Type)"/>
        public void TrackAccountLoyaltyBenefitsPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/my-account/loyalty-benefits", "My account", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCardPage(Type)"/>
        public void TrackCardPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/my-account/my-card", "My account", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackQuickShopExportPage(Type)"/>
        public void TrackQuickShopExportPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/quick-shop/export", "Quick shop", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackQuickShopFavouritesPage(Type)"/>
        public void TrackQuickShopFavouritesPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/quick-shop/my-favourites", "Quick shop", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackQuickShopPurchasesPage(Type)"/>
        public void TrackQuickShopPurchasesPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/quick-shop/my-purchases", "Quick shop", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackQuickShopUsualsPage(Type)"/>
        public void TrackQuickShopUsualsPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/quick-shop/my-usuals", "Quick shop", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackeOrderReviewPage(Type)"/>
        public void TrackeOrderReviewPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/order-review", "Online grocery", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCheckoutPage(Type)"/>
        public void TrackCheckoutPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/checkout", "Online grocery", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackOrderConfirmationPage(Type)"/>
        public void TrackOrderConfirmationPage(Type viewType) =>
            this.TrackSafely(() => Track(new PageViewTrackingModel(viewType,
                "app/order-confirmation", "Online grocery", "screen_view")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackMessageContextualClicked(Type, DeliveryNotificationViewModel)"/>
        public void TrackMessageContextualClicked(Type viewType,
            DeliveryNotificationViewModel deliveryNotificationViewModel) =>
            this.TrackSafely(() => TrackMessageContextualClicked(viewType,
                deliveryNotificationViewModel.TrackingMessage));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackMessageContextualClosed(Type, DeliveryNotificationViewModel)"/>
        public void TrackMessageContextualClosed(Type viewType,
            DeliveryNotificationViewModel deliveryNotificationViewModel) =>
            this.TrackSafely(() => TrackMessageContextualClosed(viewType,
                deliveryNotificationViewModel.TrackingMessage));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackMessageContextualDisplayed(Type, DeliveryNotificationViewModel, bool)"/>
        public void TrackMessageContextualDisplayed(Type viewType,
            DeliveryNotificationViewModel deliveryNotificationViewModel,
            bool isFirstTimeForInstance) =>
            this.TrackSafely(() => TrackMessageContextualDisplayed(viewType,
                deliveryNotificationViewModel.TrackingMessage, isFirstTimeForInstance, true));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackMessageContextualClicked(Type, string)"/>
        public void TrackMessageContextualClicked(Type viewType,
            string message) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "contextual_message_clicked", "message", message.TruncateWithEllipsis())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackMessageContextualClosed(Type, string)"/>
        public void TrackMessageContextualClosed(Type viewType,
            string message) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "contextual_message_closed", "message", message.TruncateWithEllipsis())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackMessageContextualDisplayed(Type, string, bool, bool)"/>
        public void TrackMessageContextualDisplayed(Type viewType,
            string message,
            bool isFirstTimeForInstance,
            bool isVisible) =>
            this.TrackSafely(() =>
            {
                // The DeliveryNotificationViewModel overload always passes isVisible as true, so
                // through that path only isFirstTimeForInstance decides whether
                // contextual_message_displayed is sent.
                if (isFirstTimeForInstance && isVisible)
                {
                    Track(new ActionTrackingModel(viewType,
                        "contextual_message_displayed", "message", message.TruncateWithEllipsis()));
                }
            });

        /// <inheritdoc cref="IFirebaseTrackingService.TrackRbcCardSubscription(Type)"/>
        public void TrackRbcCardSubscription(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType, "rbc_card_subscription_intent")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackNotificationError(Type, IEnumerable{Element}, RetryableEvent{RetryableException})"/>
        public void TrackNotificationError(Type viewType,
            IEnumerable<Element> parents,
            RetryableEvent<RetryableException> retryable) =>
            this.TrackSafely(() => Track(new ActionTrackingModel((parents?.OfType<ICustomContent>().FirstOrDefault())?.GetType() ?? viewType,
                "exception", "description",
                $"{retryable.Value.Message} {retryable.Value.InnerException?.Message}".TruncateWithEllipsis())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackHelpClick(Type)"/>
        public void TrackHelpClick(Type viewType) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "help_click")));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackAppStartupPerformance(Type, AppStartPerformanceModel)"/>
        public void TrackAppStartupPerformance(Type viewType, AppStartPerformanceModel appStartupPerformanceModel) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "app_startup_performance", appStartupPerformanceModel.GetTrackingInfo())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackViewPerformance(Type, ViewPerformanceModel)"/>
        public void TrackViewPerformance(Type viewType, ViewPerformanceModel viewPerformanceModel) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "screen_view_performance", viewPerformanceModel.GetTrackingInfo())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackWebViewPerformance(Type, WebViewPerformanceModel)"/>
        public void TrackWebViewPerformance(Type viewType, WebViewPerformanceModel webViewPerformanceModel) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "webview_performance", webViewPerformanceModel.GetTrackingInfo())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackLoginResult(Type, string, AuthenticationPerformanceModel)"/>
        public void TrackLoginResult(Type viewType, string trackingName,
            AuthenticationPerformanceModel authenticationPerformanceModel) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                trackingName, authenticationPerformanceModel.GetLoginResultTrackingInfo())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackLoginAttempt(Type, string, AuthenticationPerformanceModel)"/>
        public void TrackLoginAttempt(Type viewType, string trackingName,
            AuthenticationPerformanceModel authenticationPerformanceModel) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                trackingName, authenticationPerformanceModel.GetLoginAttemptTrackingInfo())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackBeginCheckout(Type, string, WebViewTrackingEventModel)"/>
        public void TrackBeginCheckout(Type viewType, string trackingName,
            WebViewTrackingEventModel beginCheckoutWebViewTrackinEventModel) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                trackingName, beginCheckoutWebViewTrackinEventModel.GetBeginCheckoutKPIEventModel())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCheckoutStep(Type, string)"/>
        public void TrackCheckoutStep(Type viewType, string checkoutStep) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "checkout_progress", new Dictionary<string, object>()
                {
                    ["checkout_step"] = checkoutStep
                })));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackWebViewError(Type, WebViewErrorTrackingModel)"/>
        public void TrackWebViewError(Type viewType, WebViewErrorTrackingModel webViewErrorModel) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "webview_error", webViewErrorModel.GetTrackingInfo())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackSessionStart(Type, SessionStartTrackingModel)"/>
        public void TrackSessionStart(Type viewType, SessionStartTrackingModel sessionStartModel) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "session_started", sessionStartModel.GetTrackingInfo())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackCrash(Type, AppCrashTrackingModel)"/>
        public void TrackCrash(Type viewType, AppCrashTrackingModel appCrashModel) =>
            this.TrackSafely(() => Track(new ActionTrackingModel(viewType,
                "app_crash", appCrashModel.GetTrackingInfo())));

        /// <inheritdoc cref="IFirebaseTrackingService.TrackWebViewItemPage(WebViewTrackingEventModel)"/>
        public void TrackWebViewItemPage(WebViewTrackingEventModel trackingEventModel) => this.TrackSafely(() =>
        {
            // Reads the "items" entry of the ecommerce tracking data and casts it with as to a
            // list of per-item dictionaries. The keys read below, item_name and item_list_name,
            // come from the first of those dictionaries.
            var ecommerceInfo = trackingEventModel.Ecommerce?.GetItemsForTracking()?
                .GetValueOrDefault("items") as List<Dictionary<string, object>>;

            // Only the first item is used, because each page event below describes a single
            // product detail or search-results page.
            var itemInfo = ecommerceInfo.FirstOrDefault();
            // The item name is kebab-cased and then has its commas removed before it is appended
            // to a page path.
            var itemName = itemInfo.GetValueOrDefault("item_name").ToString().ToKebabCase().Replace(",", "");

            // When the first item has no item_list_name, no page view is sent at all.
            if (itemInfo.GetValueOrDefault("item_list_name") is not null)
            {
                // string.Contains with a string argument is an ordinal, case-sensitive match. A
                // list name such as "weekly flyer" goes to the flyer detail page, while "Flyer" or
                // any other name goes to aisle search results.
                if (itemInfo.GetValueOrDefault("item_list_name").ToString().Contains("flyer"))
                {
                    // Passes this service's type as viewType. The resulting path is
                    // "app/flyer/product-detail/" followed by the item name, under the "Flyer"
                    // content group.
                    TrackFlyerDetailPage(GetType(), itemName);
                }
                else
                {
                    // Produces "app/ailes/search-results/" followed by the item name, under the
                    // "Ailes" content group, again with this service's type as viewType.
                    TrackAisleSearchResultsPage(GetType(), itemName);
                }
            }
        });

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewTrackingPageIdRewardChequeAddress" />
        public WebViewTrackingLinkModel GetWebViewTrackingPageIdRewardChequeAddress() =>
            new("app/my-account/profile/reward-cheque-address", null);

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewTrackingPageIdCardCreate" />
        public WebViewTrackingLinkModel GetWebViewTrackingPageIdCardCreate() =>
            new("app/loyalty/card-create", "Loyalty");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewTrackingPageIdAisles" />
        public WebViewTrackingLinkModel GetWebViewTrackingPageIdAisles(AisleTreeViewModel aisle)
        {
            // Same path rule as TrackAislePage: only the last two breadcrumb entries are kept,
            // each kebab-cased and then lowercased, and joined with '/'. A three-level breadcrumb
            // gives its second and third entries, while a one-level breadcrumb gives just that
            // entry with no slash.
            var trackingUri = "app/ailes/" + string.Join('/', aisle.Breadcrumb.TakeLast(2).Select(x => x.ToKebabCase().ToLowerInvariant()));
            // A null content group is passed through unchanged. When TrackWebView later uses this
            // model, content_group is sent as null.
            return new(trackingUri, null);
        }

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewCartTrackingData" />
        public WebViewTrackingLinkModel GetWebViewCartTrackingData() =>
            new("app/my-cart", "Online grocery");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewCheckoutTrackingData" />
        public WebViewTrackingLinkModel GetWebViewCheckoutTrackingData() =>
            new("app/checkout", "Online grocery");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewDeliveryAddressTrackingData" />
        public WebViewTrackingLinkModel GetWebViewDeliveryAddressTrackingData() =>
            new("app/my-account/profile/delivery-address", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewNewsletterConsentTrackingData" />
        public WebViewTrackingLinkModel GetWebViewNewsletterConsentTrackingData() =>
            new("app/my-account/profile/", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewModifyAddressTrackingData" />
        public WebViewTrackingLinkModel GetWebViewModifyAddressTrackingData() =>
            new("app/my-account/profile/modify-address", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewOrderDetailsTrackingData" />
        public WebViewTrackingLinkModel GetWebViewOrderDetailsTrackingData() =>
            new("app/my-account/order-detail", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewPaymentMethodTrackingData" />
        public WebViewTrackingLinkModel GetWebViewPaymentMethodTrackingData() =>
            new("app/my-account/profile/payment-methods", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewAisleSearchResultsTrackingData(ProductViewModel)" />
        public WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData(ProductViewModel product) =>
            new("app/ailes/search-results/" + string.Join('-', product.NameParts).ToKebabCase(), "Aisles");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewAisleSearchResultsTrackingData(IReadOnlyList{string})" />
        public WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData(IReadOnlyList<string> nameParts) =>
            new("app/ailes/search-results/" + string.Join('-', nameParts).ToKebabCase(), "Aisles");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewAisleSearchResultsTrackingData(AisleTreeViewModel)" />
        public WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData(
            AisleTreeViewModel aisle) =>
            new("app/ailes/search-results/" + aisle.Name.ToKebabCase().ToLowerInvariant(), "Ailes");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewAisleSearchResultsTrackingData(AisleViewModel)" />
        public WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData(AisleViewModel aisle) =>
            new("app/ailes/search-results/" + aisle.Name.ToKebabCase().ToLowerInvariant(), "Ailes");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewAisleSearchResultsTrackingData(SearchSuggestionModel)" />
        public WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData(SearchSuggestionModel search) =>
            new("app/ailes/search-results/" + search.DisplayText.ToKebabCase().ToLowerInvariant(), "Ailes");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewAisleSearchResultsTrackingData" />
        public WebViewTrackingLinkModel GetWebViewAisleSearchResultsTrackingData() =>
            new("app/ailes/search-results", "Aisles");


        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewPreferredStoreDetailsTrackingData" />
        public WebViewTrackingLinkModel GetWebViewPreferredStoreDetailsTrackingData() =>
            new("app/my-account/profile/preferred-store/details", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewProductSubstitutionTrackingData" />
        public WebViewTrackingLinkModel GetWebViewProductSubstitutionTrackingData() =>
            new("app/my-account/profile/product-substitution", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewUnlimitedDeliveryTrackingData" />
        public WebViewTrackingLinkModel GetWebViewUnlimitedDeliveryTrackingData() =>
            new("app/my-account/profile/unlimited-delivery", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewElectronicCommunicationsTrackingData" />
        public WebViewTrackingLinkModel GetWebViewElectronicCommunicationsTrackingData() =>
            new("app/my-account/profile/electronic-communications", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewTermsOfUsageTrackingData" />
        public WebViewTrackingLinkModel GetWebViewTermsOfUsageTrackingData() =>
            new("app/my-account/legal-mention/terms-of-usage", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewOnlineGroceryTrackingData" />
        public WebViewTrackingLinkModel GetWebViewOnlineGroceryTrackingData() =>
            new("app/my-account/profile/legal-mention/online-grocery", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewLegalMentionCookiesTrackingData" />
        public WebViewTrackingLinkModel GetWebViewLegalMentionCookiesTrackingData() =>
            new("app/my-account/profile/legal-mention/cookies", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewLegalMentionPrivacyTrackingData" />
        public WebViewTrackingLinkModel GetWebViewLegalMentionPrivacyTrackingData() =>
            new("app/my-account/profile/legal-mention/privacy", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewLegalMentionAccessibilityTrackingData" />
        public WebViewTrackingLinkModel GetWebViewLegalMentionAccessibilityTrackingData() =>
            new("app/my-account/profile/legal-mention/accessibility", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewProfileEmailTrackingData" />
        public WebViewTrackingLinkModel GetWebViewProfileEmailTrackingData() =>
            new("app/my-account/profile/email", "My account");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewProductFinderSearchTrackingData" />
        public WebViewTrackingLinkModel GetWebViewProductFinderSearchTrackingData() =>
            new("app/product-finder/search", "Product finder");

        /// <inheritdoc cref="IFirebaseTrackingService.GetWebViewAisleTrackingData(AisleViewModel)" />
        public WebViewTrackingLinkModel GetWebViewAisleTrackingData(AisleViewModel aisle) =>
            new("app/ailes", "Ailes");

        #region Aux

        /// <summary>
        /// Common sink for every event built in this class: it picks the event name, merges the
        /// parameters and forwards both to the tracking service. The cast below requires the event
        /// to derive from TrackingModel. CommonParameters runs before the type switch, so
        /// _lastPseudoUri is updated even for events that the default case then drops.
        /// </summary>
        public void Track(JalbeRa.Definitions.Models.ITrackingModel @event)
        {
            string name;
            // Built first, so the type-specific entries added in the switch below can replace the
            // shared ones.
            var parameters = CommonParameters((TrackingModel)@event);

            switch (@event)
            {
                // Page views come from the many Track...Page methods and from TrackWebView, which
                // turns a link model's page id and content group into this model.
                case PageViewTrackingModel pageView:
                {
                    // Every page view shares the event name "screen_view". Individual pages are
                    // told apart by the common parameters, such as screen_name and screen_class,
                    // plus content_group.
                    name = "screen_view";
                    // content_group can be null, for example when the page came from a link model
                    // created with no group.
                    parameters["content_group"] = pageView.ContentGroup;
                    break;
                }
                case WebviewTrackingModel webViewEvent:
                {
                    // The name comes from the model, which TrackWebViewContentEvent builds from
                    // the page's event name with every "ga4_" removed. For instance,
                    // "ga4_purchase" becomes "purchase".
                    name = webViewEvent.EventName;
                    // Event data is copied after the common parameters, so a data key that equals
                    // a common key, such as screen_name, replaces the common value for this event.
                    foreach (var item in webViewEvent.Data)
                    {
                        parameters[item.Key] = item.Value;
                    }

                    break;
                }
                case ActionTrackingModel actionEvent:
                {
                    // Action events carry their own name, such as "add_to_cart". For cart events
                    // the callers pass the quantity change: 2 before and 5 now gives 3. Removals
                    // use the absolute difference, so 5 down to 2 also gives 3.
                    name = actionEvent.EventName;
                    // Same merge rule as for web-view events: the event's own Data wins over any
                    // common key with the same name.
                    foreach (var item in actionEvent.Data)
                    {
                        parameters[item.Key] = item.Value;
                    }

                    break;
                }
                // Any other ITrackingModel is dropped without sending. By this point,
                // CommonParameters has already run and may have updated _lastPseudoUri.
                default: return;
            }

            // This is the one place in the class that emits an event, and each call sends its own
            // freshly built parameter dictionary.
            _trackingService.Track(name, parameters);
        }

        /// <summary>
        /// Builds a new dictionary on each call. The screen_name entry is also an assignment: a
        /// non-null PseudoUri replaces _lastPseudoUri, while a null one keeps and reuses the
        /// previous value. The region is "QC" or "ON" for those two provinces, and null for any
        /// other province or when there is no user or no preferred store.
        /// </summary>
        private Dictionary<string, object> CommonParameters(TrackingModel @event) => new()
        {
            ["screen_name"] = _lastPseudoUri = @event.PseudoUri ?? _lastPseudoUri,
            ["screen_class"] = @event.ViewType.CleanViewName(),
            ["favorite_store_id"] = (_userCache.User?.PreferredStore).CleanFavoriteStoreId(),
            ["favorite_store_region"] = _userCache.User?.PreferredStore?.Province switch
            {
                ProvinceEnum.Quebec => "QC",
                ProvinceEnum.Ontario => "ON",
                _ => null
            }
        };

        #endregion
    }
}
