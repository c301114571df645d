namespace Food.Definitions.Enums;

/// <summary>
/// Kind of an order record.
/// </summary>
public enum OrderTypeEnum
{
    Unknown,
    None,
    Order,
    Sales,
    Refund,
    Pickup,
    TakeAway,
    DeliveryCharge,
}
