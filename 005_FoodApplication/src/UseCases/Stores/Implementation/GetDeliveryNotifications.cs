/*
 * Builds at most one delivery or pickup notification banner for the current user from the cached
 * user, their store, the cart's delivery service info and their order history. All the work runs
 * inside Task.Run, and each service is resolved from DependencyService when it is used. An
 * Authenticated user gets an immediate store-based banner. An Anonymous or missing user gets none.
 * Any other status loads the cart, formats the postal code and times, and picks the wording.
 * Incomplete delivery info yields a generic banner whose wording depends on whether a previous
 * order exists. Complete info yields a banner with a service-specific subtitle.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.Stores.Carts;
using Food.Application.ViewModels.Carts;
using Food.Application.ViewModels.DeliveryNotifications;
using Food.Application.ViewModels.Orders;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Resources;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using Newtonsoft.Json;
using JalbeRa.Definitions.Services;
using System.Linq;

namespace Food.Application.UseCases.Stores.Implementation
{
    public class GetDeliveryNotifications : IGetDeliveryNotifications
    {
        /// <summary>
        /// Each property resolves its service from the MAUI DependencyService on every access, so
        /// no instance is held by this class.
        /// </summary>
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        private static IStoresService _storesService => DependencyService.Get<IStoresService>();
        private static Services.ICartService _cartService => DependencyService.Get<Services.ICartService>();
        private static ICartStore _cartStore => DependencyService.Get<ICartStore>();
        private static IOrdersService _ordersService => DependencyService.Get<IOrdersService>();
        private static IEventsService eventService => DependencyService.Get<IEventsService>();
        private static IAppContext _appContext => DependencyService.Get<IAppContext>();

        /// <summary>
        /// forceRefetch is passed to the cart load. The token is passed to Task.Run and to the
        /// order stream. anonymousAction is attached only to the Authenticated-status banner, and
        /// authenticatedAction to every other banner.
        /// </summary>
        public async Task<IReadOnlyCollection<DeliveryNotificationViewModel>> ExecuteAsync(AsyncHandler anonymousAction, AsyncHandler authenticatedAction, bool forceRefetch = false, CancellationToken cancellationToken = default)
        {
            return await Task.Run<IReadOnlyCollection<DeliveryNotificationViewModel>>(async () =>
            {
                // This is null when no user is cached, which returns an empty result before any
                // service call.
                var authenticationStatus = _userCache.User?.AuthenticationStatus;
                if (authenticationStatus == null)
                    return Array.Empty<DeliveryNotificationViewModel>();

                // The store is fetched only when the user has a StoreId. It is loaded before the
                // switch because the Authenticated banner and the later postal code and store name
                // fallbacks all read it.
                var store = _userCache.User?.StoreId.HasValue == true ? await _storesService.GetStoreAsync(_userCache.User.StoreId.Value) : null;
                switch (authenticationStatus)
                {
                    case AuthenticationStatus.Authenticated:
                        if (store == null)
                            return Array.Empty<DeliveryNotificationViewModel>();
                        // The Authenticated status returns here without touching the cart. The
                        // postal code is cut to its first three characters, so "H2X1Y4" gives
                        // "H2X", and Math.Min keeps a shorter code whole.
                        return new List<DeliveryNotificationViewModel>() { new DeliveryNotificationViewModel(
                            _appContext.IsBranoZoOrSyveLin ? StaticResource.Glyph_IconNotificationGrocery : StaticResource.Glyph_IconNotificationDelivery,
                            _appContext.IsBranoZoOrSyveLin ? OffersTextResource.DeliveryServiceNotification_PickupAt.Replace("{StoreName}", store?.Name) : OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode_Question.Replace("{PostalCode}", store.PostalCode?.Substring(0, Math.Min(3, store.PostalCode.Length)) ?? string.Empty),
                            null,
                            OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                            true,
                            "Delivery - Regular",
                            anonymousAction)};
                    // Any status other than Authenticated and Anonymous falls through to the
                    // cart-based path below.
                    case AuthenticationStatus.Anonymous:
                        return Array.Empty<DeliveryNotificationViewModel>();
                }

                DeliveryInfoViewModel deliveryServiceInfo;
                // The service type is captured before the cart reload so that a change made by the
                // reload can be detected. A missing info object counts as the enum's default
                // value.
                var deliveryServiceType = _cartStore.DeliveryServiceInfo?.DeliveryServiceType ?? default(DeliveryServiceTypeEnum);

                try
                {
                    // The service info is read back from the store only after LoadAsync finishes,
                    // since the load updates _cartStore.
                    await _cartService.LoadAsync(forceRefetch);
                    deliveryServiceInfo = _cartStore.DeliveryServiceInfo;
                    // This compares the pre-load type with the freshly loaded one. For example,
                    // going from Regular to PickUpStore raises ReloadWebView.
                    if (deliveryServiceType != _cartStore.DeliveryServiceInfo?.DeliveryServiceType)
                        eventService.ReloadWebView();
                }
                catch (CartException)
                {
                    // A CartException is absorbed, and the null info then drives every later
                    // fallback: the store's postal code, the store's name and the incomplete-info
                    // path.
                    deliveryServiceInfo = null;
                }

                // The item count is read after the load attempt. An empty cart selects the
                // question-style texts throughout.
                var isCartEmpty = _cartStore.TotalProductCount == 0;

                // The cart's postal code is preferred, then the store's. With neither, no banner
                // is produced.
                var postalCode = deliveryServiceInfo?.PostalCode;
                if (string.IsNullOrWhiteSpace(postalCode))
                {
                    postalCode = store?.PostalCode;
                    if (string.IsNullOrWhiteSpace(postalCode))
                        return Array.Empty<DeliveryNotificationViewModel>();
                }
                // A six-character code gets a space after its third character, and every code is
                // upper-cased. For example, "h2x1y4" becomes "h2x 1y4" and then "H2X 1Y4".
                if (postalCode.Length == 6)
                    postalCode = postalCode.Insert(3, " ");
                postalCode = postalCode.ToUpper();                    

                // The date and hour strings show the UTC values in local time. Hours print like
                // "9h" or "17h".
                var deliveryStartDate = deliveryServiceInfo?.StartTimeUtc?.ToLocalTime().ToString("d/M/yyyy");
                var deliveryStartTime = deliveryServiceInfo?.StartTimeUtc?.ToLocalTime().ToString("H'h'");
                var deliveryEndTime = deliveryServiceInfo?.EndTimeUtc?.ToLocalTime().ToString("H'h'");

                // Only complete info reaches the final switch. Complete means the info is loaded,
                // its type is not the default, and the start date and both hour strings exist,
                // which requires both StartTimeUtc and EndTimeUtc.
                var deliveryComplete = deliveryServiceInfo is not null &&
                    deliveryServiceInfo.DeliveryServiceType != default(DeliveryServiceTypeEnum) &&
                    deliveryStartDate is not null &&
                    deliveryStartTime is not null &&
                    deliveryEndTime is not null;

                // eventType is passed to every banner built after this point. Null info maps to
                // "Delivery - Regular", and a type not listed here maps to the fallback label.
                var eventType = deliveryServiceInfo?.DeliveryServiceType switch
                {
                    DeliveryServiceTypeEnum.Basic => "Pickup - MPriority",
                    DeliveryServiceTypeEnum.PickUpStore => "Pickup - Regular",
                    DeliveryServiceTypeEnum.Cornershop => "Delivery - Cornershop",
                    DeliveryServiceTypeEnum.Regular => "Delivery - Regular",
                    DeliveryServiceTypeEnum.Priority => "Delivery - MPriority",
                    null => "Delivery - Regular",
                    _ => "Unkown delivery/pickup service",

                };

                // Every path adds at most one banner, so the capacity of one is enough.
                var list = new List<DeliveryNotificationViewModel>(1);
                if (!deliveryComplete)
                {
                    // Only whether a first order exists is used. A null result selects the
                    // first-time wording below.
                    var prevOrder = await _ordersService.StreamOrdersAsync(false, 1, cancellationToken).FirstOrDefaultAsync(cancellationToken);

                    // The store name falls back from the cart's info to the user's store, and then
                    // to an empty string.
                    var storeName = deliveryServiceInfo?.StoreName ?? store?.Name ?? string.Empty;
                    if (prevOrder is null)
                    {
                        // With no previous order, pickup wording is used for pickup service types,
                        // and for every type when IsBranoZoOrSyveLin is set. Delivery wording
                        // shows only the first three characters of the postal code.
                        var isPickUp = deliveryServiceInfo?.DeliveryServiceType is DeliveryServiceTypeEnum.PickUpStore or DeliveryServiceTypeEnum.Basic;
                        // A non-empty cart gets the statement texts and an empty cart gets the
                        // question texts. Both use the same glyph and the same choice between
                        // pickup and delivery wording.
                        if (!isCartEmpty)
                        {
                            list.Add(new(isPickUp || _appContext.IsBranoZoOrSyveLin ? StaticResource.Glyph_IconNotificationGrocery : StaticResource.Glyph_IconNotificationDelivery,
                                isPickUp || _appContext.IsBranoZoOrSyveLin ? OffersTextResource.DeliveryServiceNotification_PickupAt.Replace("{StoreName}", storeName) : OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode.Replace("{PostalCode}", postalCode.Substring(0, 3)),
                                null,
                                OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                                true,
                                eventType,
                                authenticatedAction));
                        }
                        else
                        {
                            list.Add(new(isPickUp || _appContext.IsBranoZoOrSyveLin ? StaticResource.Glyph_IconNotificationGrocery : StaticResource.Glyph_IconNotificationDelivery,
                              isPickUp || _appContext.IsBranoZoOrSyveLin ? OffersTextResource.DeliveryServiceNotification_PickupAt_Question.Replace("{StoreName}", storeName) : OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode_Question.Replace("{PostalCode}", postalCode.Substring(0, 3)),
                              null,
                              OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                              true,
                              eventType,
                              authenticatedAction));
                        }

                        return list;
                    }
                    else
                    {
                        // isDelivery is true for the delivery types, and when the cart failed to
                        // load while IsBranoZoOrSyveLin is unset. When true, the delivery wording
                        // with the full postal code is shown.
                        var isDelivery = deliveryServiceInfo is null && !_appContext.IsBranoZoOrSyveLin
                                    || deliveryServiceInfo?.DeliveryServiceType == DeliveryServiceTypeEnum.Regular
                                    || deliveryServiceInfo?.DeliveryServiceType == DeliveryServiceTypeEnum.Cornershop
                                    || deliveryServiceInfo?.DeliveryServiceType == DeliveryServiceTypeEnum.Priority;

                        // With a previous order, delivery banners carry no glyph and show the full
                        // formatted code, such as "H2X 1Y4". Pickup banners use the grocery glyph
                        // and storeName.
                        if (!isCartEmpty)
                        {
                            if (isDelivery)
                            {
                                list.Add(new(null,
                                    OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode.Replace("{PostalCode}", postalCode),
                                    null,
                                    OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                                    true,
                                    eventType,
                                    authenticatedAction));
                            }
                            else
                            {
                                list.Add(new(StaticResource.Glyph_IconNotificationGrocery,
                                    OffersTextResource.DeliveryServiceNotification_PickupAt.Replace("{StoreName}", storeName),
                                    null,
                                    OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                                    true,
                                    eventType,
                                    authenticatedAction));
                            }
                        }
                        else
                        {
                            if (isDelivery)
                            {
                                list.Add(new(null,
                                    OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode_Question.Replace("{PostalCode}", postalCode),
                                    null,
                                    OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                                    true,
                                    eventType,
                                    authenticatedAction));
                            }
                            else
                            {
                                list.Add(new(StaticResource.Glyph_IconNotificationGrocery,
                                    OffersTextResource.DeliveryServiceNotification_PickupAt_Question.Replace("{StoreName}", storeName),
                                    null,
                                    OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                                    true,
                                    eventType,
                                    authenticatedAction));
                            }
                        }

                        return list;
                    }
                }

                // deliveryComplete is true here, so deliveryServiceInfo is non-null and its type
                // is not the default. A type with no case below adds nothing, and the list is
                // returned empty. Every banner here passes false where the incomplete-info banners
                // pass true.
                switch (deliveryServiceInfo.DeliveryServiceType)
                {
                    // The time frame subtitle replaces the StartDate, StartTime and EndTime
                    // placeholders with the local strings built above. For example, the hours read
                    // as "9h" and "17h".
                    case DeliveryServiceTypeEnum.Regular:
                        list.Add(new(null,
                            isCartEmpty ? OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode_Question.Replace("{PostalCode}", postalCode) : OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode.Replace("{PostalCode}", postalCode),
                            (deliveryServiceInfo.StartTimeUtc is null && deliveryServiceInfo.EndTimeUtc is null) ? null : OffersTextResource.DeliveryServiceNotification_TimeFrame.Replace("{StartDate}", deliveryStartDate).Replace("{StartTime}", deliveryStartTime).Replace("{EndTime}", deliveryEndTime),
                            OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                            false,
                            eventType,
                            authenticatedAction));
                        break;
                    // Pickup texts here use the cart's StoreName directly, not the storeName
                    // fallback used in the incomplete-info path.
                    case DeliveryServiceTypeEnum.PickUpStore:
                        list.Add(new(StaticResource.Glyph_IconNotificationGrocery,
                            isCartEmpty ? OffersTextResource.DeliveryServiceNotification_PickupAt_Question.Replace("{StoreName}", deliveryServiceInfo.StoreName) : OffersTextResource.DeliveryServiceNotification_PickupAt.Replace("{StoreName}", deliveryServiceInfo.StoreName),
                            (deliveryServiceInfo.StartTimeUtc is null && deliveryServiceInfo.EndTimeUtc is null) ? null : OffersTextResource.DeliveryServiceNotification_TimeFrame.Replace("{StartDate}", deliveryStartDate).Replace("{StartTime}", deliveryStartTime).Replace("{EndTime}", deliveryEndTime),
                            OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                            false,
                            eventType,
                            authenticatedAction));
                        break;
                    // Cornershop shows a fixed subtitle in place of a time frame, and its banner
                    // has no glyph.
                    case DeliveryServiceTypeEnum.Cornershop:
                        list.Add(new(null,
                            isCartEmpty ? OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode_Question.Replace("{PostalCode}", postalCode) : OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode.Replace("{PostalCode}", postalCode),
                            OffersTextResource.DeliveryServiceNotification_2HoursOrLess,
                            OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                            false,
                            eventType,
                            authenticatedAction));
                        break;
                    // Basic and Priority share the priority-confirmed subtitle. Basic uses pickup
                    // wording with the grocery glyph, and Priority uses delivery wording with the
                    // delivery glyph.
                    case DeliveryServiceTypeEnum.Basic:
                        list.Add(new(StaticResource.Glyph_IconNotificationGrocery,
                            isCartEmpty ? OffersTextResource.DeliveryServiceNotification_PickupAt_Question.Replace("{StoreName}", deliveryServiceInfo.StoreName) : OffersTextResource.DeliveryServiceNotification_PickupAt.Replace("{StoreName}", deliveryServiceInfo.StoreName),
                            OffersTextResource.DeliveryServiceNotification_ValroliaPriorityConfirmed,
                            OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                            false,
                            eventType,
                            authenticatedAction));
                        break;
                    case DeliveryServiceTypeEnum.Priority:
                        list.Add(new(StaticResource.Glyph_IconNotificationDelivery,
                            isCartEmpty ? OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode_Question.Replace("{PostalCode}", postalCode) : OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode.Replace("{PostalCode}", postalCode),
                            OffersTextResource.DeliveryServiceNotification_ValroliaPriorityConfirmed,
                            OffersTextResource.DeliveryServiceNotification_ModifyMyService,
                            false,
                            eventType,
                            authenticatedAction));
                        break;
                }

                return list;
            }, cancellationToken);
        }
    }
}
