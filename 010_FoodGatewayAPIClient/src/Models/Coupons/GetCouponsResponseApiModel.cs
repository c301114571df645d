/*
 * Coupon listing with counts and totals. It converts to a GetCouponsResponseModel by turning each
 * active and burned coupon into a CouponModel with the same image base URL.
 */
using Food.Definitions.Models.Coupons;

namespace Food.Gateway.APIClient.Models.Coupons;

public class GetCouponsResponseApiModel
{
    public int NbrClippedCoupons { get; set; }
    public int NbrCoupons { get; set; }
    public double TotalInDollars { get; set; }
    public int TotalInPoints { get; set; }
    public CouponApiModel[] ActiveCoupons { get; set; }
    public CouponApiModel[] BurnedCoupons { get; set; }

    /// <summary>
    /// A missing coupon array stays null in the result instead of becoming an empty list.
    /// </summary>
    public GetCouponsResponseModel ToBusiness(Uri imageServerBaseUrl) => new(
        NbrClippedCoupons,
        NbrCoupons,
        TotalInDollars,
        TotalInPoints,
        ActiveCoupons?.Select(x => x.ToBusiness(imageServerBaseUrl)).ToList(),
        BurnedCoupons?.Select(x => x.ToBusiness(imageServerBaseUrl)).ToList());
}
