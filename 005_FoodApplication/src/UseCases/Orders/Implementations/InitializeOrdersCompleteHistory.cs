/*
 * Builds the complete order history view model. It first force-reloads current orders, then
 * fetches every completed-order page from the API gateway, ten per page, into a dictionary keyed
 * by page number. The loop keeps requesting pages until the gateway reports no more, then stores
 * the page count and switches the view model to page 1.
 */
using Food.Application.Services;
using Food.Application.Services.Models;
using Food.Application.ViewModels.Orders;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Orders;
using Food.Services;
using JalbeRa.Services;

namespace Food.Application.UseCases.Orders.Implementations
{
    public class InitializeOrdersCompleteHistory : IInitializeOrdersCompleteHistory
    {
        /// <summary>
        /// Orders service
        /// </summary>
        private static IOrdersService _ordersService => DependencyService.Get<IOrdersService>()!;

        /// <summary>
        /// Network service
        /// </summary>
        private static INetworkService _networkService => DependencyService.Get<INetworkService>()!;

        /// <summary>
        /// API Gateway
        /// </summary>
        private static IApiGateway _apiGateway => DependencyService.Get<IApiGateway>()!;

        /// <inheritdoc />
        public async Task<OrdersCompleteHistoryViewModel> ExecuteAsync(
            CancellationToken cancellationToken = default)
        {
            return await Task.Run(async () =>
            {
                // The reload flag is true, and the call is neither wrapped in the retry helper nor
                // given the token.
                await _ordersService.LoadCurrentOrdersAsync(true);

                var ordersCompleteHistoryViewModel = new OrdersCompleteHistoryViewModel();
                var completedOrdersModel = new CompletedOrdersModel();


                // Capacity 1 is only a starting size, and the dictionary grows as pages arrive.
                completedOrdersModel.PaginatedOrders = new Dictionary<int, IReadOnlyList<OrderViewModel>>(1);

                var pageCount = 0;
                var page = 1;
                bool hasMore;
                do
                {
                    var result = await _networkService.RetryIfNeededAsync(
                        async () => await _apiGateway.GetOrderHistoryAsync(10, page, OrderModel.CompletedStatuses, default), cancellationToken);

                    var orderResultsModel = result.Item1;
                    hasMore = result.HasMore;
                    // Overwritten on each page, so the value from the last response is the one
                    // kept.
                    pageCount = result.Item3;

                    var completedOrders = orderResultsModel.ConvertAll(result => new OrderViewModel(result));

                    // Example: three responses with HasMore true, true, false fill keys 1, 2 and
                    // 3.
                    completedOrdersModel.PaginatedOrders[page] = completedOrders;
                    page++;
                }
                while (hasMore);

                ordersCompleteHistoryViewModel.CompletedOrders = completedOrdersModel;
                ordersCompleteHistoryViewModel.CompletedOrders.PageCount = pageCount;
                ordersCompleteHistoryViewModel.ChangeCompletedOrdersPage(1);

                return ordersCompleteHistoryViewModel;
            }, cancellationToken);
        }
    }
}
