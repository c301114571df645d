/*
 * Synchronous contract with no inputs that returns a List of CouponViewModel directly.
 */
using Food.Application.ViewModels.Coupons;
using System.Collections.Generic;

namespace Food.Application.UseCases.NewOffers.Coupons;

public interface IGetCouponsDetailsList
{
    List<CouponViewModel> Execute();
}
