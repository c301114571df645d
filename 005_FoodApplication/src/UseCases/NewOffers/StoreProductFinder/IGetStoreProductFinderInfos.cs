/*
 * Async contract returning a StoreProductFinderViewModel, with a required cancellation token as
 * its only input.
 */
using Food.Application.ViewModels.Offers.StoreProductFinder;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.StoreProductFinder;

public interface IGetStoreProductFinderInfos
{
    Task<StoreProductFinderViewModel> ExecuteAsync(CancellationToken cancellationToken);
}
