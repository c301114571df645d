namespace Food.Definitions.Enums;

/// <summary>
/// Kind of an order record.
/// </summary>
public enum OrderTypeEnum
{
    Unknown,
    None,
    Sales,
    Refund,
    Pickup,
    TakeAway,
    DeliveryCharge,
    /// <summary>A sale, as OrderViewModel's status labels read it: the type the API calls SALES.</summary>
    Order = Sales,
}
