/*
 * Async contract that takes an OffersViewHeaderViewModel and returns one of the same type, with a
 * required cancellation token.
 */
using Food.Application.ViewModels.Offers.Header;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.Header;

public interface IGetHeaderData
{
    Task<OffersViewHeaderViewModel> ExecuteAsync(OffersViewHeaderViewModel offersViewHeaderViewModel, CancellationToken cancellationToken);
}
