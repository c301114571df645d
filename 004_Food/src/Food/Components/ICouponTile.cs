/*
 * Events a coupon tile raises, each carrying its coupon's view model: clipped, unclipped and
 * clicked.
 */
using Food.Application.ViewModels.Coupons;
using JalbeRa.Definitions.Services;

namespace Food.Components;

public interface ICouponTile
{
    event Handler<CouponViewModel> Clipped;
    event Handler<CouponViewModel> Unclipped;
    event EventHandler<CouponViewModel> Clicked;
}
