/*
 * Clips a single coupon through the API; on success it updates the passed view model and the
 * cached totals, and on any failure it forces a full coupon reload.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Coupons;
using Food.Definitions.Repositories;
using JalbeRa;
using JalbeRa.Services;

namespace Food.Application.UseCases.Coupons.Implementations;

public class ClipCoupon : IClipCoupon
{
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static ICouponCache _couponCache => DependencyService.Get<ICouponCache>();
    private static ICouponsService _couponsService => DependencyService.Get<ICouponsService>();

    public async Task ExecuteAsync(CouponViewModel coupon)
    {
        var response = await _network.RetryIfNeededAsync(async () => await _api.ClipCouponAsync([coupon.ToBusiness()]), 3);
        var clippedCoupon = response?.ClippedCoupons?.FirstOrDefault();
        // A null response, a null or empty list and an entry flagged Error all reach the reload,
        // because a missing entry coalesces to true.
        if (clippedCoupon?.Error ?? true)
        {
            await _couponsService.GetCouponsAsync(true);
        }
        else
        {
            coupon.UpdateAfterClipUnclip(clippedCoupon.ClippedId, clippedCoupon.Status);
            // Only the totals go to the cache; the coupon itself was updated on its view model.
            _couponCache.UpdateAvailableCouponCount(response.CouponStats.CouponsCount, response.CouponStats.ClippedCouponsCount);
        }
    }
}
