namespace Food.Definitions.Enums;

/// <summary>
/// Icon shown on a product tile; Unknown (0) for a value the API sends that no member names.
/// </summary>
public enum IconEnum
{
    Unknown,
    Sale,
    Promotion,
    Points,
    HealtyChoice,
    New,
    Coupon,
    PointsOffers,
    QcProduct,
    CaProduct,
    RED_PRICE,
}
