/*
 * Async contract receiving one CouponViewModel and returning no result; it cannot be cancelled.
 */
using Food.Application.ViewModels.Coupons;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Coupons;

public interface IClipCoupon
{
    Task ExecuteAsync(CouponViewModel coupon);
}
