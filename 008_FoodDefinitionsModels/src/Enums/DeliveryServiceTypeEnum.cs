namespace Food.Definitions.Enums;

/// <summary>
/// Delivery or pickup service of a cart or order; Unknown (0) is the default when no service is known.
/// </summary>
public enum DeliveryServiceTypeEnum
{
    Unknown,
    Regular,
    Priority,
    Basic,
    Pickup,
    PickupRegular,
    PickUpStore,
    Cornershop,
    PickupCornershop,
    HomeDelivery,
    Mpriority,
    MpriorityPickup,
    ValroliaPriority,
    DELIVERY,
    IN_STORE,
    PICK_UP,
    ON_DEMAND,
    SCO,
    SAMEDAY,
}
