/*
 * Builds the delivery notification banner for the offers header from the user's authentication
 * status and the cart's delivery or pickup choice. The work runs on a thread-pool task. A base
 * view model is filled from environment, user and app settings, and anonymous or unresolved users
 * get it back at once. For other users, the cart is reloaded through the cart service, and a
 * web-view reload event is raised if the service type in the cart cache changed across that load.
 * The refreshed delivery info then selects either a fallback prompt or a per-service set of text
 * lines, icon, tracking label and closability.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Carts;
using Food.Application.ViewModels.Offers.Header;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Resources;
using Food.Services.EnvironmentConfigs;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using System;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.Header.Implementations;

public class GetDeliveryNotification : IGetDeliveryNotification
{
    /// <summary>
    /// Each dependency is resolved through DependencyService on every access rather than stored, so
    /// the class keeps no state between calls.
    /// </summary>
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IOffersViewCartService _cartService => DependencyService.Get<IOffersViewCartService>();
    private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    private static IEventsService eventService => DependencyService.Get<IEventsService>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static IStoresService _storesService => DependencyService.Get<IStoresService>();

    public async Task<DeliveryNotificationViewModel> ExecuteAsync(CancellationToken cancellationToken, bool loadCart = false)
    {
        // The token given to Task.Run only stops the work from starting if it is already
        // cancelled. It is not passed to the cart load, so a load already running still completes.
        return await Task.Run(async () =>
        {
            // These defaults apply on every path. The banner stays closable unless a confirmed
            // service below clears it. The corner radius is 8 only in the Valrolia app and 0
            // otherwise.
            var vm = new DeliveryNotificationViewModel
            {
                StorePickUpUri = _env.StorePickUpUri.ToString(),
                IsUserLoggedIn = _userCache.IsUserLoggedIn,
                IsClosable = true,
                BorderCornersRadius = _appContext.IsValroliaApp ? 8 : 0,
                IconGlyph = StaticResource.Glyph_IconNotificationDelivery
            };

            // A missing user gives a null status and is treated like an anonymous one. The base
            // view model returns without text, and the cart is never loaded.
            switch (_userCache.User?.AuthenticationStatus)
            {
                case AuthenticationStatus.Anonymous:
                case null:
                    return vm;
                // Annoyed status gets a fixed prompt to choose a service and the regular delivery
                // tracking label, again without loading the cart.
                case AuthenticationStatus.Annoyed:
                    vm.IconGlyph = StaticResource.Glyph_IconNotificationDelivery;
                    vm.FirstLine = OffersTextResource.DeliveryServiceNotification_ChooseService;
                    vm.TrackingMessage = "Delivery - Regular";
                    return vm;
            }

            DeliveryInfoViewModel? deliveryServiceInfo;
            try
            {
                // The type is captured before the load so it can be compared with the refreshed
                // cache afterwards. Missing info counts as Unknown here.
                var deliveryType = _cartCache.DeliveryServiceInfo?.DeliveryServiceType ?? DeliveryServiceTypeEnum.Unknown;
                await _cartService.LoadAsync(loadCart);
                // The delivery info used from here on is read from the cart cache after the load,
                // not from a return value.
                deliveryServiceInfo = _cartCache.DeliveryServiceInfo;

                if (deliveryType != _cartCache.DeliveryServiceInfo?.DeliveryServiceType)
                {
                    // Raised only when the types before and after the load differ, for example
                    // Regular before and PickupRegular after.
                    eventService.ReloadWebView();
                }
            }
            catch (CartException)
            {
                // Only CartException is absorbed here. The empty info object then leads to the
                // fallback prompt through its own default fields, and any other exception
                // propagates out of the returned task.
                deliveryServiceInfo = new DeliveryInfoViewModel();
            }

            // Postal codes of exactly six characters get a space after the third character and are
            // upper-cased, so h2x1y4 becomes H2X 1Y4. Any other length, including the empty
            // fallback, is left as is.
            var postalCode = deliveryServiceInfo?.PostalCode ?? string.Empty;
            if (postalCode.Length == 6)
            {
                postalCode = postalCode.Insert(3, " ").ToUpper();
            }
            var startDateStr = deliveryServiceInfo?.StartTimeUtc?.ToLocalTime().ToString("d/M/yyyy");
            // Times are converted from UTC to device local time. H'h' writes the 24-hour hour
            // followed by a literal h, so 2 PM becomes 14h and 9 AM becomes 9h.
            var startTimeStr = deliveryServiceInfo?.StartTimeUtc?.ToLocalTime().ToString("H'h'");
            var endTimeStr = deliveryServiceInfo?.EndTimeUtc?.ToLocalTime().ToString("H'h'");
            // The detailed banner needs a known service type plus both a start and an end time. A
            // missing end time alone is enough to fall back.
            var timeOk = deliveryServiceInfo is not null && deliveryServiceInfo.DeliveryServiceType != DeliveryServiceTypeEnum.Unknown &&
                         startDateStr is not null && startTimeStr is not null && endTimeStr is not null;
            // Missing info maps to the regular delivery label, while Unknown or any unlisted type
            // gets the generic unknown label.
            var trackingServiceType = deliveryServiceInfo?.DeliveryServiceType switch
            {
                DeliveryServiceTypeEnum.PickupCornershop => "Pickup - MPriority",
                DeliveryServiceTypeEnum.PickupRegular => "Pickup - Regular",
                DeliveryServiceTypeEnum.Cornershop => "Delivery - Cornershop",
                DeliveryServiceTypeEnum.Regular => "Delivery - Regular",
                DeliveryServiceTypeEnum.ValroliaPriority => "Delivery - MPriority",
                null => "Delivery - Regular",
                _ => "Unknown delivery/pickup service"
            };

            // On the fallback path, the banner stays closable and its first line comes from the
            // view model's GetFirstLine, using the formatted postal code and the store name.
            if (!timeOk)
            {
                var storeName = deliveryServiceInfo?.StoreName ?? string.Empty;
                // Both pickup types count as grocery and switch the icon. Every other type, null
                // included, keeps the delivery icon.
                var isGrocery = deliveryServiceInfo?.DeliveryServiceType == DeliveryServiceTypeEnum.PickupRegular || deliveryServiceInfo?.DeliveryServiceType == DeliveryServiceTypeEnum.PickupCornershop;
                vm.IconGlyph = isGrocery
                    ? StaticResource.Glyph_IconNotificationGrocery
                    : StaticResource.Glyph_IconNotificationDelivery;
                vm.FirstLine = vm.GetFirstLine(isGrocery, postalCode, storeName);
                vm.TrackingMessage = trackingServiceType;
                return vm;
            }

            var isEmptyCart = _cartCache.TotalProductCount == 0;
            // deliveryServiceInfo is non-null here because timeOk required it. An empty cart
            // selects the question wording of each first-line template. A type without a case
            // returns the base view model, still closable and without text.
            switch (deliveryServiceInfo?.DeliveryServiceType)
            {
                case DeliveryServiceTypeEnum.Regular:
                    vm.FirstLine = isEmptyCart
                        ? OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode_Question.Replace("{PostalCode}", postalCode)
                        : OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode.Replace("{PostalCode}", postalCode);
                    vm.SecondLine = deliveryServiceInfo.StartTimeUtc is null && deliveryServiceInfo.EndTimeUtc is null
                        ? null
                        : OffersTextResource.DeliveryServiceNotification_TimeFrame
                            .Replace("{StartDate}", startDateStr)
                            .Replace("{StartTime}", startTimeStr)
                            .Replace("{EndTime}", endTimeStr);
                    vm.ThirdLine = OffersTextResource.DeliveryServiceNotification_ModifyMyService;
                    vm.TrackingMessage = trackingServiceType;
                    vm.IsClosable = false;
                    break;
                case DeliveryServiceTypeEnum.PickupRegular:
                    vm.IconGlyph = StaticResource.Glyph_IconNotificationGrocery;
                    vm.FirstLine = isEmptyCart
                        ? OffersTextResource.DeliveryServiceNotification_PickupAt_Question.Replace("{StoreName}", deliveryServiceInfo.StoreName)
                        : OffersTextResource.DeliveryServiceNotification_PickupAt.Replace("{StoreName}", deliveryServiceInfo.StoreName);
                    vm.SecondLine = deliveryServiceInfo.StartTimeUtc is null && deliveryServiceInfo.EndTimeUtc is null
                        ? null
                        : OffersTextResource.DeliveryServiceNotification_TimeFrame
                            .Replace("{StartDate}", startDateStr)
                            .Replace("{StartTime}", startTimeStr)
                            .Replace("{EndTime}", endTimeStr);
                    vm.ThirdLine = OffersTextResource.DeliveryServiceNotification_ModifyMyService;
                    vm.IsClosable = false;
                    vm.TrackingMessage = trackingServiceType;
                    break;
                case DeliveryServiceTypeEnum.Cornershop:
                    vm.FirstLine = isEmptyCart
                        ? OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode_Question.Replace("{PostalCode}", postalCode)
                        : OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode.Replace("{PostalCode}", postalCode);
                    // Cornershop shows a fixed delivery-time line instead of the slot times used
                    // by Regular.
                    vm.SecondLine = OffersTextResource.DeliveryServiceNotification_2HoursOrLess;
                    vm.ThirdLine = OffersTextResource.DeliveryServiceNotification_ModifyMyService;
                    vm.TrackingMessage = trackingServiceType;
                    vm.IsClosable = false;
                    break;
                case DeliveryServiceTypeEnum.PickupCornershop:
                    vm.IconGlyph = StaticResource.Glyph_IconNotificationGrocery;
                    vm.FirstLine = isEmptyCart
                        ? OffersTextResource.DeliveryServiceNotification_PickupAt_Question.Replace("{StoreName}", deliveryServiceInfo.StoreName)
                        : OffersTextResource.DeliveryServiceNotification_PickupAt.Replace("{StoreName}", deliveryServiceInfo.StoreName);
                    vm.SecondLine = OffersTextResource.DeliveryServiceNotification_ValroliaPriorityConfirmed;
                    vm.ThirdLine = OffersTextResource.DeliveryServiceNotification_ModifyMyService;
                    vm.TrackingMessage = trackingServiceType;
                    vm.IsClosable = false;
                    break;
                case DeliveryServiceTypeEnum.ValroliaPriority:
                    vm.IconGlyph = StaticResource.Glyph_IconNotificationDelivery;
                    vm.FirstLine = isEmptyCart
                        ? OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode_Question.Replace("{PostalCode}", postalCode)
                        : OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode.Replace("{PostalCode}", postalCode);
                    vm.SecondLine = OffersTextResource.DeliveryServiceNotification_ValroliaPriorityConfirmed;
                    vm.ThirdLine = OffersTextResource.DeliveryServiceNotification_ModifyMyService;
                    vm.TrackingMessage = trackingServiceType;
                    vm.IsClosable = false;
                    break;
            }

            return vm;
        }, cancellationToken);
    }
}
