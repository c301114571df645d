/*
 * Loads current orders through the orders service and passes forceReload through unchanged. The
 * cancellation token is accepted but not passed on.
 */
using Food.Application.Services;

namespace Food.Application.UseCases.Orders.Implementations
{
    public class LoadCurrentOrders : ILoadCurrentOrders
    {
        /// <summary>
        /// Orders service
        /// </summary>
        private static IOrdersService _ordersService => DependencyService.Get<IOrdersService>()!;

        /// <inheritdoc />
        public async Task ExecuteAsync(
            bool forceReload = false,
            CancellationToken cancellationToken = default)
        {
            await _ordersService.LoadCurrentOrdersAsync(forceReload);
        }
    }
}
