using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Orders;

/// <summary>
/// Orchestrator for loading completed (previous) orders with pagination support.
/// </summary>
public interface ILoadCompletedOrders
{
    /// <summary>
    /// Page is 1-based; the boolean result signals whether loading produced data.
    /// </summary>
    Task<bool> ExecuteAsync(int page = 1, bool forceReload = false, CancellationToken cancellationToken = default);
}
