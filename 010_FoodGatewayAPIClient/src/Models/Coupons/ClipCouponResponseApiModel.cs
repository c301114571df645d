/*
 * Wraps a clip result, made of current coupon statistics and the clipped coupons, and converts
 * both into a ClipCouponResponseModel.
 */
using Food.Definitions.Models.Coupons;
using Food.Gateway.APIClient.Gateways.Coupons.Models;

namespace Food.Gateway.APIClient.Models.Coupons;

public class ClipCouponResponseApiModel
{
    public GetCouponsResponseApiModel CouponStats { get; set; }
    public ClippedCouponApiModel[] ClippedCoupons { get; set; }

    /// <summary>
    /// CouponStats and ClippedCoupons must both be non-null here. The clipped list is materialized
    /// with ToList.
    /// </summary>
    public ClipCouponResponseModel ToBusiness(Uri imageServerBaseUrl) => new(CouponStats.ToBusiness(imageServerBaseUrl), ClippedCoupons.Select(c => c.ToBusiness()).ToList());
}
