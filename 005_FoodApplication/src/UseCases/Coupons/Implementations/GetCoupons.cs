/*
 * Runs the coupons service's fetch on a thread-pool task and returns the number of added coupons
 * along with the coupon view models.
 */
using Food.Application.Services;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Repositories;
using JalbeRa;

namespace Food.Application.UseCases.Coupons.Implementations;

public class GetCoupons : IGetCoupons
{
    private static ICouponsService _couponsService => DependencyService.Get<ICouponsService>();

    public async Task<(int numberOfAddedCoupons, List<CouponViewModel> coupons)> ExecuteAsync(bool forceRefresh = false) => await Task.Run(async () =>
    {
        return await _couponsService.GetCouponsAsync(forceRefresh);
    });
}
