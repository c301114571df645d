/*
 * Async contract returning an OrderProgressDrawerViewModel; the token is required, and
 * forceReload, defaulting to false, comes after it.
 */
using Food.Application.ViewModels.Offers.OrderProgressDrawer;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OrderProgressDrawer;

public interface IGetOrder
{
    Task<OrderProgressDrawerViewModel> ExecuteAsync(CancellationToken cancellationToken, bool forceReload = false);
}
