/*
 * Fetches one page of previous orders from the API gateway, retrying through the network service.
 * It returns them as order view models together with the gateway result's third tuple item.
 */
using Food.Application.ViewModels.Orders;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Orders;
using Food.Services;
using JalbeRa.Services;

namespace Food.Application.UseCases.Orders.Implementations
{
    public class GetPreviousOrders : IGetPreviousOrders
    {
        /// <summary>
        /// API Gateway
        /// </summary>
        private static IApiGateway _apiGateway => DependencyService.Get<IApiGateway>()!;

        /// <summary>
        /// Network service
        /// </summary>
        private static INetworkService _networkService => DependencyService.Get<INetworkService>()!;

        /// <inheritdoc />
        public async Task<(List<OrderViewModel>, int)> ExecuteAsync(
            int page = 1,
            int pageSize = 10,
            CancellationToken cancellationToken = default)
        {
            return await Task.Run(async () =>
            {
                // The gateway takes page size before page number. Only statuses in
                // OrderModel.PreviousPurchasesStatuses are requested, and the token reaches both
                // the call and the retry wrapper.
                var orderResultsModel = await _networkService.RetryIfNeededAsync(
                    async () => await _apiGateway.GetOrderHistoryAsync(pageSize, page, OrderModel.PreviousPurchasesStatuses,
                        cancellationToken), cancellationToken);

                // Item2 of the gateway result is not used.
                return (orderResultsModel.Item1.ConvertAll(x => new OrderViewModel(x)), orderResultsModel.Item3);
            }, cancellationToken);
        }
    }
}
