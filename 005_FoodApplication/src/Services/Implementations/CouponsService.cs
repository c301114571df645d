/*
 * Returns the coupon count and list, fetching from the API only when asked to refresh or when the
 * coupon cache has not yet loaded, and always answering from the cache.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Coupons;
using Microsoft.Maui.Controls;
using JalbeRa.Services;

namespace Food.Application.Services.Implementations
{
    public class CouponsService : ICouponsService
    {
        private static IApiGateway _api => DependencyService.Get<IApiGateway>();
        private static ICouponCache _couponCache => DependencyService.Get<ICouponCache>();
        private static INetworkService _network => DependencyService.Get<INetworkService>();

        public async Task<(int couponsCount, List<CouponViewModel> coupons)> GetCouponsAsync(bool forceRefresh = false)
        {
            // Each return copies the cached coupons into a new list with ToList.
            if (!forceRefresh && _couponCache.IsLoaded)
            {
                return (_couponCache.CouponsCount, _couponCache.Coupons.ToList());
            }

            var coupons = await _network.RetryIfNeededAsync(async () => 
                await _api.GetCouponsAsync());

            // The fetched coupons go through the cache first, so the count and list returned are
            // what the cache derives from them.
            _couponCache.CacheCoupons(coupons);
            
            return (_couponCache.CouponsCount, _couponCache.Coupons.ToList());
        }
    }
}
