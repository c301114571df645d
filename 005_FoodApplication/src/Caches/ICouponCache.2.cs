using Food.Application.Stores;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Models.Coupons;

namespace Food.Application.Caches;

public interface ICouponCache
{
    /// <summary>
    /// Replaces the cached coupons with the ones in this response.
    /// </summary>
    void CacheCoupons(GetCouponsResponseModel couponsResponse);

    void UpdateAvailableCouponCount(int couponsCount, int clippedCouponsCount);

    /// <summary>
    /// Marks the given coupons as clipped and updates both counts together, so they stay consistent
    /// with each other.
    /// </summary>
    void UpdateClippedCoupons(
        IEnumerable<ClipCouponResponseModel.ClippedCouponModel> clippedCoupons,
        int couponsCount, 
        int clippedCounponsCount);

    Task ClearAsync();

    List<CouponViewModel> Coupons { get; }
    int CouponsCount { get; }

    int AvailableCouponCount { get; }

    int ClippedCouponCount { get; }

    int TotalInPoints { get; set; }
    double TotalInDollars { get; set; }
    bool IsLoaded { get; set; }
}
