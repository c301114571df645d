namespace Food.Definitions.Enums;

/// <summary>
/// State of a coupon; None (0) when the API sends a status it doesn't know.
/// </summary>
public enum CouponStatusEnum
{
    None,
    Available,
    AvailableSoon,
    Clipped,
    Unclippable,
    Burned,
    CLIPPABLE_PERMANENT,
    Active,
    Unclipped,
    Used,
    CAN_CARD,
    IN_CARD,
    IN_WALLET,
}
