using System.Runtime.CompilerServices;
using Food.Application.Caches;
using Food.Application.Services.Models;
using Food.Application.Stores.Orders;
using Food.Application.ViewModels.Orders;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Orders;
using Food.Services.Events;
using JalbeRa.Helpers;
using JalbeRa.Services;

namespace Food.Application.Services.Implementations;

/// <summary>
/// Loads the shopper's orders from the order history and keeps them in the order store: current
/// orders (ongoing statuses), previous orders (first page of previous purchases) and the completed
/// orders page by page.
/// </summary>
public class OrdersService : IOrdersService
{
    private const int PageSize = 10;

    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static IEventsService _events => DependencyService.Get<IEventsService>();
    private static IWriteableOrderStore _orderStore => DependencyService.Get<IWriteableOrderStore>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    private readonly AsyncLock _mutex = new();

    public OrdersService()
    {
        _events.OnCacheDataInvalidated += ClearOrdersAsync;
    }

    public async Task<bool> LoadCompletedOrdersAsync(int page = 1, bool forceReload = false)
    {
        using var _ = await _mutex.LockAsync();

        var loadedPages = _orderStore.CompletedOrders?.PaginatedOrders;
        if (!forceReload && loadedPages != null && loadedPages.TryGetValue(page, out var loadedOrders))
        {
            return loadedOrders.Any();
        }

        var (orders, _, totalPages) = await _network.RetryIfNeededAsync(async () =>
            await _api.GetOrderHistoryAsync(PageSize, page, OrderModel.CompletedStatuses));

        // A new model is assigned so that the store tells its readers about the new page.
        var pages = forceReload || loadedPages == null
            ? new Dictionary<int, IReadOnlyList<OrderViewModel>>()
            : new Dictionary<int, IReadOnlyList<OrderViewModel>>(loadedPages);
        pages[page] = orders.ConvertAll(x => new OrderViewModel(x));
        _orderStore.CompletedOrders = new CompletedOrdersModel { PaginatedOrders = pages, PageCount = totalPages };

        return orders.Any();
    }

    public async Task LoadCurrentOrdersAsync(bool forceReload = false)
    {
        using var _ = await _mutex.LockAsync();

        // A visitor has no account and so no orders: nothing is asked, the store keeps none.
        if ((!forceReload && _orderStore.CurrentOrders != null) || !(_userCache.User?.AuthenticationStatus).IsConnected())
        {
            return;
        }

        var orders = new List<OrderViewModel>();
        await foreach (var order in StreamOrdersAsync(true, PageSize))
        {
            orders.Add(order);
        }

        _orderStore.CurrentOrders = orders;
    }

    public async Task LoadPreviousOrdersAsync(bool forceReload = false)
    {
        using var _ = await _mutex.LockAsync();

        if (!forceReload && _orderStore.PreviousOrders != null)
        {
            return;
        }

        var (orders, _, _) = await _network.RetryIfNeededAsync(async () =>
            await _api.GetOrderHistoryAsync(PageSize, 1, OrderModel.PreviousPurchasesStatuses));

        _orderStore.PreviousOrders = orders.ConvertAll(x => new OrderViewModel(x));
    }

    public async Task RefreshOrders()
    {
        await LoadCurrentOrdersAsync(true);
        await LoadPreviousOrdersAsync(true);
    }

    public async Task ClearOrdersAsync()
    {
        using var _ = await _mutex.LockAsync();

        _orderStore.CurrentOrders = null;
        _orderStore.PreviousOrders = null;
        _orderStore.CompletedOrders = null;
    }

    /// <summary>
    /// currentOnly asks for the ongoing orders; otherwise every order comes, newest first as the
    /// history gives them. The next page is asked for only when the caller reads past this one.
    /// </summary>
    public async IAsyncEnumerable<OrderViewModel> StreamOrdersAsync(bool currentOnly, int pageSize,
        [EnumeratorCancellation] CancellationToken cancellationToken = default)
    {
        var statuses = currentOnly ? OrderModel.OngoingStatuses : null;
        var page = 1;
        bool hasMore;
        do
        {
            var (orders, more, _) = await _network.RetryIfNeededAsync(async () =>
                await _api.GetOrderHistoryAsync(pageSize, page, statuses, cancellationToken), cancellationToken);
            hasMore = more;

            foreach (var order in orders)
            {
                yield return new OrderViewModel(order);
            }

            page++;
        }
        while (hasMore && !cancellationToken.IsCancellationRequested);
    }

    /// <summary>
    /// Asks for one page of the whole history and keeps its completed orders; UnfilteredTotal is
    /// the number of orders on that page before the filter.
    /// </summary>
    public async Task<(List<OrderViewModel> Orders, int UnfilteredTotal)> GetCompletedOrdersAsync(int page = 1,
        CancellationToken cancellationToken = default)
    {
        var (orders, _, _) = await _network.RetryIfNeededAsync(async () =>
            await _api.GetOrderHistoryAsync(PageSize, page, null, cancellationToken), cancellationToken);

        return (orders.Where(x => OrderModel.CompletedStatuses.Contains(x.Status))
                .Select(x => new OrderViewModel(x))
                .ToList(),
            orders.Count);
    }

    public async Task<bool> HasCompletedOrdersAsync()
    {
        var (orders, _, _) = await _network.RetryIfNeededAsync(async () =>
            await _api.GetOrderHistoryAsync(1, 1, OrderModel.CompletedStatuses));

        return orders.Any();
    }
}
