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
    PickupRegular,
    PickUpStore,
    Cornershop,
    PickupCornershop,
    ValroliaPriority,
    DELIVERY,
    IN_STORE,
    PICK_UP,
    ON_DEMAND,
    SCO,
    SAMEDAY,

    // The cart API's names (CartApiModel) of the services the delivery notifications name otherwise.
    HomeDelivery = Regular,
    Mpriority = Priority,
    MpriorityPickup = Basic,
    Pickup = PickUpStore,
}
