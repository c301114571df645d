/*
 * The tests fill the order store through OrdersService and the order progress drawer's use case
 * from a scripted history that serves orders in pages and filters them by status. They count the
 * GetOrderHistoryAsync calls to see when the store is reused, when a forced reload fetches it
 * again, and when invalidation clears it.
 */
using Food.Application.Services;
using Food.Application.Stores.Orders;
using Food.Application.UseCases.NewOffers.OrderProgressDrawer;
using Food.Definitions.Enums;
using Food.Definitions.Models.Cart;
using Food.Definitions.Models.Orders;
using Food.Services.Events;
using Food.Tests.Resources;
using Xunit;

namespace Food.Tests.Application;

/// <summary>
/// The shopper's orders: OrdersService fills the order store from the order history,
/// and the order progress drawer shows the first current order.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class OrdersTests
{
    private readonly ScriptedApiGateway _api = App.Start();

    private static IOrdersService Orders => App.Get<IOrdersService>();

    private static IOrderStore Store => App.Get<IOrderStore>();

    private static OrderModel Order(string id, OrderStatusEnum status)
        => new(id, default, status, DateTime.UtcNow, null, "Main", 10m, false,
            new DeliveryInfoModel(default, "H2X1Y4", null, null, "Main", null, null));

    /// <summary>
    /// The history, as pages of the given orders; each request is answered with the page it asks
    /// for among the orders of the statuses it asks for.
    /// </summary>
    private void History(int pageSize, params OrderModel[] orders)
        => _api.Answer<(List<OrderModel>, bool, int)>("GetOrderHistoryAsync", args =>
        {
            // The second argument is the 1-based page asked for, the third the statuses to keep,
            // where null keeps every order.
            var page = (int)args[1]!;
            var statuses = (IEnumerable<OrderStatusEnum>?)args[2];
            var kept = orders.Where(x => statuses == null || statuses.Contains(x.Status)).ToList();
            // Rounds up: with 12 kept orders and pages of 10, page 1 returns 10 orders with more
            // to come and page 2 returns 2 with none.
            var pages = (kept.Count + pageSize - 1) / pageSize;
            return (kept.Skip((page - 1) * pageSize).Take(pageSize).ToList(), page < pages, pages);
        });

    [Fact]
    public async Task CurrentOrders_ComeFromEveryPageOfOngoingOrders_AndStayUntilForcedOrInvalidated()
    {
        await App.SignInAsync();
        var ongoing = Enumerable.Range(1, 12).Select(i => Order($"c{i}", OrderStatusEnum.PendingPicking));
        // Thirteen orders: one delivered and twelve pending picking, so the current orders are
        // only the twelve ongoing ones.
        History(10, [Order("old", OrderStatusEnum.Delivered), .. ongoing]);

        var drawer = await App.Get<IGetOrder>().ExecuteAsync(CancellationToken.None);
        await Orders.LoadCurrentOrdersAsync();

        Assert.Equal(12, Store.CurrentOrders.Count);
        Assert.Equal("c1", drawer.Order.Id);
        // Both pages are fetched once: the drawer's request fills the store, and the load that
        // follows reuses it.
        Assert.Equal(2, _api.CallsTo("GetOrderHistoryAsync").Count());

        await Orders.LoadCurrentOrdersAsync(forceReload: true);
        // A forced reload fetches both pages again, bringing the calls from 2 to 4.
        Assert.Equal(4, _api.CallsTo("GetOrderHistoryAsync").Count());

        await App.Get<IEventsService>().CacheDataInvalidated();
        Assert.Null(Store.CurrentOrders);
    }

    [Fact]
    public async Task ABuyer_IsOneWithACompletedOrder()
    {
        await App.SignInAsync();
        History(10, Order("now", OrderStatusEnum.InDelivery));
        Assert.False(await Orders.HasCompletedOrdersAsync());

        // Scripting the history again replaces the earlier answer, and the check asks the server
        // again rather than keeping the earlier false.
        History(10, Order("now", OrderStatusEnum.InDelivery), Order("old", OrderStatusEnum.Delivered));
        Assert.True(await Orders.HasCompletedOrdersAsync());
    }
}
