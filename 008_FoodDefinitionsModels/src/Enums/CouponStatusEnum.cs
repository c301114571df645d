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
    Used,
    CAN_CARD,
    IN_CARD,
    IN_WALLET,
    /// <summary>A coupon not on the card, as LargeCoupon reads it: the status the API calls Available.</summary>
    Unclipped = Available,
}
