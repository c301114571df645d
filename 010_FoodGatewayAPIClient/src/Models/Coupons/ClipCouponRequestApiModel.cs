/*
 * Immutable clip request built from a CouponApiModel by copying seven of its fields; ids, image,
 * text lines and banner data are not carried.
 */
namespace Food.Gateway.APIClient.Models.Coupons;

public class ClipCouponRequestApiModel
{
    /// <summary>
    /// Protected, so outside derived classes the only way to get an instance is FromApiCoupon.
    /// Every property is get-only and is set just here.
    /// </summary>
    protected ClipCouponRequestApiModel(string couponTypeId, string eligibilityId, DateTime? validityStartDate, DateTime? validityEndDate, bool cannotUnclip, string status, bool mobileOnlyCoupon)
    {
        CouponTypeId = couponTypeId;
        EligibilityId = eligibilityId;
        ValidityStartDate = validityStartDate;
        ValidityEndDate = validityEndDate;
        CannotUnclip = cannotUnclip;
        Status = status;
        MobileOnlyCoupon = mobileOnlyCoupon;
    }

    public string CouponTypeId { get; }
    public string EligibilityId { get; }
    public DateTime? ValidityStartDate { get; }
    public DateTime? ValidityEndDate { get; }
    public bool CannotUnclip { get; }
    public string Status { get; }
    public bool MobileOnlyCoupon { get; }

    /// <summary>
    /// Copies the values straight across with no checks. A null coupon causes a
    /// NullReferenceException on the first field read.
    /// </summary>
    public static ClipCouponRequestApiModel FromApiCoupon(CouponApiModel coupon) 
        => new (
            coupon.CouponTypeId,
            coupon.EligibilityId,
            coupon.ValidityStartDate,
            coupon.ValidityEndDate,
            coupon.CannotUnclip,
            coupon.Status,
            coupon.MobileOnlyCoupon);
}
