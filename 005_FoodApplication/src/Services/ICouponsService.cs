using Food.Application.ViewModels.Coupons;

namespace Food.Application.Services;

/// <summary>
/// Interface ICouponsService
/// </summary>
public interface ICouponsService
{
    /// <summary>
    /// Gets the coupons async.
    /// </summary>
    Task<(int couponsCount, List<CouponViewModel> coupons)> GetCouponsAsync(bool forceRefresh = false);
}
