/*
 * Produces the order progress drawer's view model from the user's first current order. The orders
 * service refreshes the current orders under the network service's retry wrapper. Only after that
 * await does the code read the list from the order store, so the drawer is built after the load
 * has finished.
 */
using Food.Application.Services;
using Food.Application.Stores.Orders;
using Food.Application.ViewModels.Offers.OrderProgressDrawer;
using Food.Services;
using JalbeRa.Services;

namespace Food.Application.UseCases.NewOffers.OrderProgressDrawer.Implementations
{
    public class GetOrder : IGetOrder
    {
        /// <summary>
        /// Orders service
        /// </summary>
        private static IOrdersService _ordersService => DependencyService.Get<IOrdersService>()!;

        /// <summary>
        /// Order Store
        /// </summary>
        private static IOrderStore _orderStore => DependencyService.Get<IOrderStore>()!;

        /// <summary>
        /// NetworkService
        /// </summary>
        private static INetworkService _networkService => DependencyService.Get<INetworkService>()!;


        /// <inheritdoc />
        public async Task<OrderProgressDrawerViewModel> ExecuteAsync(
            CancellationToken cancellationToken, bool forceReload = false)
        {
            return await Task.Run(async () =>
            {
                await _networkService.RetryIfNeededAsync(
                    async () => await _ordersService.LoadCurrentOrdersAsync(forceReload), cancellationToken);

                // A null list and an empty list both leave Order null.
                var orderProgressDrawerViewModel = new OrderProgressDrawerViewModel() { Order = _orderStore.CurrentOrders?.FirstOrDefault() };

                return orderProgressDrawerViewModel;
            }, cancellationToken);
        }
    }
}
