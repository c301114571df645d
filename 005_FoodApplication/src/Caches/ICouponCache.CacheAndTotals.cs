/*
 * Extends the partial coupon cache: fill it from a coupon response, clear it asynchronously, read
 * a clipped count, and set point and dollar totals.
 */
using Food.Application.Stores;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Models.Coupons;

namespace Food.Application.Caches;

public partial interface ICouponCache
{
    void CacheCoupons(GetCouponsResponseModel couponsResponse);

    Task ClearAsync();

    int ClippedCouponCount { get; }

    int TotalInPoints { get; set; }
    double TotalInDollars { get; set; }
}
