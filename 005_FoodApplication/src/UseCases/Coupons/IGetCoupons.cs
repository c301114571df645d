/*
 * Async contract returning an int count together with a coupon list; forceRefresh defaults to
 * false, and it takes no token.
 */
using Food.Application.ViewModels.Coupons;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Coupons;
public interface IGetCoupons
{
    Task<(int numberOfAddedCoupons, List<CouponViewModel> coupons)> ExecuteAsync(bool forceRefresh = false);
}
