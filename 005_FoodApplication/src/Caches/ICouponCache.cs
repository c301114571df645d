using System.Collections.Generic;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Models.Coupons;

namespace Food.Application.Caches;

/// <summary>
/// AvailableCouponCount is computed from the coupons in the list still to clip, not taken from the server
/// counts.
/// </summary>
public partial interface ICouponCache
{
    bool IsLoaded { get; set; }
    List<CouponViewModel> Coupons { get; }
    int CouponsCount { get; set; }
    int AvailableCouponCount { get; set; }  

    void UpdateAvailableCouponCount(int couponsCount, int clippedCouponsCount);

    /// <summary>
    /// Coupons not found in the cache are skipped; the counts are always applied.
    /// </summary>
    void UpdateClippedCoupons(IEnumerable<ClipCouponResponseModel.ClippedCouponModel> clippedCoupons, int couponsCount, int clippedCounponsCount);
}
