/*
 * Async contract returning an OrdersCompleteHistoryViewModel, with an optional cancellation token
 * as its only input.
 */
using Food.Application.ViewModels.Orders;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Orders;

public interface IInitializeOrdersCompleteHistory
{
    Task<OrdersCompleteHistoryViewModel> ExecuteAsync(CancellationToken cancellationToken = default);
}
