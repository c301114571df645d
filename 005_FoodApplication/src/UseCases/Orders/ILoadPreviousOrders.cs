/*
 * Async contract with the same shape as ILoadCurrentOrders: forceReload defaults to false and
 * there is no result.
 */
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Orders;
public interface ILoadPreviousOrders
{
    Task ExecuteAsync(bool forceReload = false, CancellationToken cancellationToken = default);
}
