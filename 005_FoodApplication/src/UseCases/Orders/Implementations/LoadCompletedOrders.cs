/*
 * Passes a page number and reload flag to the orders service and returns the boolean it reports.
 * The cancellation token is accepted but not passed on.
 */
using Food.Application.Services;

namespace Food.Application.UseCases.Orders.Implementations
{
    public class LoadCompletedOrders : ILoadCompletedOrders
    {
        /// <summary>
        /// Orders service
        /// </summary>
        private static IOrdersService _ordersService => DependencyService.Get<IOrdersService>()!;

        /// <inheritdoc />
        public async Task<bool> ExecuteAsync(
            int page = 1,
            bool forceReload = false,
            CancellationToken cancellationToken = default)
        {
            return await _ordersService.LoadCompletedOrdersAsync(page, forceReload);
        }
    }
}
