/*
 * Async contract producing an OffersViewCouponsViewModel; both flags and the cancellation token
 * must be passed, and none has a default.
 */
using Food.Application.ViewModels.Coupons;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.Coupons;

public interface IGetOffersViewCoupons
{
    Task<OffersViewCouponsViewModel> ExecuteAsync(bool firstTimeForInstance, bool forceRefresh, CancellationToken cancellationToken);
}
