/*
 * Holds a cart as read from the gateway and turns it into a DeliveryInfoModel.
 * GetDeliveryServiceInfo first maps the service type text to a DeliveryServiceTypeEnum. It then
 * uses that enum to pick where the postal code comes from. Last, it copies the address, store and
 * time slot fields with null-safe access.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Cart;

namespace Food.Gateway.APIClient.Models.Cart;

public class CartApiModel
{
    public string CartId { get; set; }
    public Gateways.Cart.Models.DeliveryInfoApiModel DeliveryInfo { get; set; }  
    public Gateways.Cart.Models.ServiceTypeApiModel ServiceType { get; set; }
    public Gateways.Cart.Models.EcomStoreApiModel Store { get; set; }
    public Gateways.Cart.Models.TimeSlotApiModel Timeslot { get; set; }
    public int TotalDifferentProducts { get; set; }
    public int TotalProducts { get; set; }

    public DeliveryInfoModel GetDeliveryServiceInfo()
    {
        // Matching is exact and case-sensitive. A null ServiceType object, a null string or any
        // other text all fall through to Unknown.
        var serviceType = ServiceType?.ServiceType switch
        {
            "CORNERSHOP_HOME_DELIVERY" => DeliveryServiceTypeEnum.Cornershop,
            "HOME_DELIVERY" => DeliveryServiceTypeEnum.HomeDelivery,
            "MPRIORITY_HOME_DELIVERY" => DeliveryServiceTypeEnum.Mpriority,
            "MPRIORITY_PICKUP" => DeliveryServiceTypeEnum.MpriorityPickup,
            "PICKUP" => DeliveryServiceTypeEnum.Pickup,
            _ => DeliveryServiceTypeEnum.Unknown
        };

        // The three home delivery types expect DeliveryInfo.Address to be present, and the two
        // pickup types read the store's code. Unknown tries the address first, then the store: an
        // Unknown cart with no address but a store postal code gets the store's code.
        var postalCode = serviceType switch
        {
            DeliveryServiceTypeEnum.Cornershop => DeliveryInfo.Address.PostalCode,
            DeliveryServiceTypeEnum.HomeDelivery => DeliveryInfo.Address.PostalCode,
            DeliveryServiceTypeEnum.Mpriority => DeliveryInfo.Address.PostalCode,
            DeliveryServiceTypeEnum.MpriorityPickup => Store?.PostalCode,
            DeliveryServiceTypeEnum.Pickup => Store?.PostalCode,
            _ => DeliveryInfo?.Address?.PostalCode ?? Store?.PostalCode
        };

        // DeliveryInfo may be absent, so a cart without delivery info gets null address fields
        // here.
        return new(
            serviceType,
            postalCode,
            DeliveryInfo?.Address?.AddressLine1,
            DeliveryInfo?.Address?.City,
            Store?.Name,
            Timeslot?.StartDate,
            Timeslot?.EndDate);
    }
}
