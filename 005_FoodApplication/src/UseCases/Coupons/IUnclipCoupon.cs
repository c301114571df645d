/*
 * Async contract that takes one CouponViewModel, returns no result and takes no cancellation
 * token.
 */
using Food.Application.ViewModels.Coupons;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Coupons;

public interface IUnclipCoupon
{
    Task ExecuteAsync(CouponViewModel coupon);
}
