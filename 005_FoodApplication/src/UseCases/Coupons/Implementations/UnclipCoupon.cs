/*
 * Unclips a coupon by sending its business form to the API through the network retry wrapper, with
 * a retry value of 3. It then updates the coupon view model and the cached coupon counts from the
 * response.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Gateways;
using JalbeRa;

namespace Food.Application.UseCases.Coupons.Implementations
{
    [ImplementationOf(typeof(IUnclipCoupon))]
    public class UnclipCoupon : IUnclipCoupon
    {
        private static IApiGateway _api => DependencyService.Get<IApiGateway>();
        private static ICouponCache _couponCache => DependencyService.Get<ICouponCache>();
        private static JalbeRa.Services.INetworkService _network => DependencyService.Get<JalbeRa.Services.INetworkService>();
        public async Task ExecuteAsync(CouponViewModel coupon)
        {
            var response = await _network.RetryIfNeededAsync(
                async () =>
                {
                    return await _api.UnclipCouponAsync(coupon.ToBusiness());
                }, 3u);

            // The response's active coupons are searched by id. A match supplies the new clipped
            // id and status, and with no match the view model stays unchanged.
            var couponUnclipped = response.ActiveCoupons.Find(c => c.Id == coupon.Id);
            if (couponUnclipped != null)
                coupon.UpdateAfterClipUnclip(couponUnclipped.ClippedId, couponUnclipped.Status);

            // The counts update whether or not the coupon was found, so the cache always follows
            // the latest response.
            _couponCache.UpdateAvailableCouponCount(response.CouponsCount, response.ClippedCouponsCount);
        }
    }
}
