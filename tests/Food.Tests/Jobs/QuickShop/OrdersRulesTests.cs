/*
 * Checks the order rules on a scripted gateway in place of a server. The history test scripts one
 * fake history endpoint that filters a fixed list of orders by the statuses asked for and cuts it
 * into pages. It then checks how the history use case splits current orders from completed ones,
 * pages the completed ones and moves its five-number page window. The step test builds an order
 * view model from a single order and needs no gateway. Each test instance gets its gateway from
 * App.Start, and answers must be scripted on it before the use case runs.
 */
using Food.Application.Enums;
using Food.Application.UseCases.Orders;
using Food.Application.ViewModels.Orders;
using Food.Definitions.Enums;
using Food.Definitions.Models.Cart;
using Food.Definitions.Models.Orders;
using Food.Resources;
using Food.Tests.Resources;
using Xunit;

namespace Food.Tests.Jobs.QuickShop;

using App = Food.Tests.Application.App;
using ScriptedApiGateway = Food.Tests.Application.ScriptedApiGateway;

/// <summary>
/// The rules under the shopper's orders: the history's completed orders shown a page at a time, and
/// the step of an order under way.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class OrdersRulesTests
{
    /// <summary>
    /// The gateway handed back by App.Start; Answer scripts what a named call returns, so every
    /// Answer comes before the code that makes that call.
    /// </summary>
    private readonly ScriptedApiGateway _api = App.Start();

    /// <summary>
    /// Only id, status and service vary. The delivery info's street, postal code and city make up a
    /// delivered order's address, while "Main" is what a pickup shows as its address.
    /// </summary>
    private static OrderModel Order(string id, OrderStatusEnum status, DeliveryServiceTypeEnum service = DeliveryServiceTypeEnum.Pickup)
        => new(id, OrderTypeEnum.Sales, status, DateTime.UtcNow, null, "Main", 10m, false,
            new DeliveryInfoModel(service, "H2X1Y4", "1 Main St", "Montreal", "Main", null, null));

    [Fact]
    public async Task TheHistory_TakesEveryPageOfCompletedOrders_AndShowsThemFivePageNumbersAtATime()
    {
        await App.SignInAsync();
        // Sixty-two completed orders alternate between Delivered (even) and Cancelled (odd), so
        // both statuses must count as completed.
        var completed = Enumerable.Range(1, 62).Select(i => Order($"o{i}", i % 2 == 0 ? OrderStatusEnum.Delivered : OrderStatusEnum.Cancelled)).ToList();
        // One order under way and one with status Completed are added. The asserted pages hold
        // only the 62, so "closed" ends up in neither list.
        var all = completed.Append(Order("now", OrderStatusEnum.PendingPicking)).Append(Order("closed", OrderStatusEnum.Completed)).ToList();
        // The fake keeps the orders whose status is in the requested set (all of them when the set
        // is null). It returns one page, whether a later page exists, and the page count.
        _api.Answer<(List<OrderModel>, bool, int)>("GetOrderHistoryAsync", args =>
        {
            var (size, page, statuses) = ((int)args[0]!, (int)args[1]!, (IEnumerable<OrderStatusEnum>?)args[2]);
            var kept = all.Where(x => statuses == null || statuses.Contains(x.Status)).ToList();
            // Ceiling division: with 62 kept orders and size 10, (62 + 9) / 10 = 7 pages.
            var pages = (kept.Count + size - 1) / size;
            return (kept.Skip((page - 1) * size).Take(size).ToList(), page < pages, pages);
        });

        // The use case reads the history through the scripted call and fills both the current and
        // the completed lists.
        var history = await App.Get<IInitializeOrdersCompleteHistory>().ExecuteAsync();

        Assert.Equal(["now"], history.CurrentOrders.Select(x => x.Id));
        Assert.Equal(completed.Take(10).Select(x => x.Id), history.CompletedOrdersCurrentPage.Select(x => x.Id));
        // Sixty-two orders at ten a page give seven pages, and every page gets a number.
        Assert.Equal((7, 7), (history.CompletedOrders.PageCount, history.PageNumbers.Count));
        // Only five page numbers are visible at once, and the first page shows 1 to 5.
        Assert.Equal([1, 2, 3, 4, 5], history.VisiblePageNumbers);
        Assert.Equal((true, false), (history.CanGoNext, history.CanGoPrevious));

        // CurrentPage is set before the page change is requested. On page 6 of 7 the window is 3
        // to 7, not 4 to 8, because it keeps five numbers without going past the last page.
        history.CurrentPage = 6;
        history.ChangeCompletedOrdersPage(6);
        Assert.Equal(completed.Skip(50).Take(10).Select(x => x.Id), history.CompletedOrdersCurrentPage.Select(x => x.Id));
        Assert.Equal([3, 4, 5, 6, 7], history.VisiblePageNumbers);

        history.CurrentPage = 7;
        history.ChangeCompletedOrdersPage(7);
        // The last page holds the two orders left after 60: o61 and o62.
        Assert.Equal(["o61", "o62"], history.CompletedOrdersCurrentPage.Select(x => x.Id));
        Assert.Equal((false, true), (history.CanGoNext, history.CanGoPrevious));
    }

    /// <summary>
    /// Each row gives status, service, expected step, how many progress marks are active, and
    /// whether a delivery address is expected. That last flag is true exactly for the home-delivery
    /// rows.
    /// </summary>
    [Theory]
    [InlineData(OrderStatusEnum.Open, DeliveryServiceTypeEnum.HomeDelivery, OrderProgressStepEnum.Scheduled, 1, true)]
    [InlineData(OrderStatusEnum.PendingPicking, DeliveryServiceTypeEnum.Pickup, OrderProgressStepEnum.InProgress, 2, false)]
    [InlineData(OrderStatusEnum.StagedPendingDelivery, DeliveryServiceTypeEnum.Pickup, OrderProgressStepEnum.Ready, 3, false)]
    [InlineData(OrderStatusEnum.InDelivery, DeliveryServiceTypeEnum.HomeDelivery, OrderProgressStepEnum.InDelivery, 3, true)]
    [InlineData(OrderStatusEnum.Delivered, DeliveryServiceTypeEnum.HomeDelivery, OrderProgressStepEnum.Delivered, 3, true)]
    public void AnOrdersStep_FollowsItsStatusInTheHistory_AndAPickupShowsItsStore(OrderStatusEnum status,
        DeliveryServiceTypeEnum service, OrderProgressStepEnum step, int stepsDone, bool delivered)
    {
        // The view model is built straight from the model; no scripted call is involved.
        var order = new OrderViewModel(Order("o1", status, service));

        Assert.Equal(step, order.ProgressStep);
        Assert.False(string.IsNullOrEmpty(order.ProgressStepLabel));
        Assert.Equal(stepsDone, order.OrderProgressStatus.Count(x => x.IsActive));
        Assert.Equal(delivered ? OffersTextResource.OrderStatus_DeliveryAddress : OffersTextResource.OrderStatus_PickUp, order.DeliveryAddressTitle);
        Assert.Equal(delivered ? "1 Main St, H2X1Y4, Montreal" : "Main", order.DeliveryAddress);
    }
}
