/*
 * Loads, refreshes, clears and streams orders. Completed orders are paged from 1 by default, and
 * current and previous loads can be forced.
 */
using Food.Application.Services.Models;
using Food.Application.ViewModels.Orders;

namespace Food.Application.Services;

/// <summary>
/// Interface IOrdersService
/// </summary>
public interface IOrdersService
{
    Task<bool> LoadCompletedOrdersAsync(int page = 1, bool forceReload = false);

    Task LoadCurrentOrdersAsync(bool forceReload = false);

    Task LoadPreviousOrdersAsync(bool forceReload = false);

    Task RefreshOrders();

    Task ClearOrdersAsync();

    IAsyncEnumerable<OrderViewModel> StreamOrdersAsync(bool currentOnly, int pageSize, CancellationToken cancellationToken = default);

    /// <summary>
    /// Returns one page of orders with a separate unfiltered total, so the list can be shorter than
    /// that total.
    /// </summary>
    Task<(List<OrderViewModel> Orders, int UnfilteredTotal)> GetCompletedOrdersAsync(int page = 1, CancellationToken cancellationToken = default);
    Task<bool> HasCompletedOrdersAsync();
}
