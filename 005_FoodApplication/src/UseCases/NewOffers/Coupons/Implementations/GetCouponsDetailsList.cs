/*
 * Returns the cached coupons that are not yet consumed, keeping their cache order. The result is a
 * fresh list, so adding or removing entries in it does not alter the cache's collection.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Coupons;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.NewOffers.Coupons.Implementations
{
    public class GetCouponsDetailsList : IGetCouponsDetailsList
    {
        static ICouponCache _couponCache => DependencyService.Get<ICouponCache>();

        public List<CouponViewModel> Execute()
        {
            var activeCoupons = _couponCache.Coupons.ToList()
                                                    .Where(x => !x.IsConsumed)
                                                    .ToList();
            return activeCoupons;
        }
    }
}
