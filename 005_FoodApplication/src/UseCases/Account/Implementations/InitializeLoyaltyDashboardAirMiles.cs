/*
 * Loads previous orders through the orders service, then returns a new air miles loyalty dashboard
 * view model.
 */
using Food.Application.ViewModels.Account;
using Food.Application.Services;

namespace Food.Application.UseCases.Account.Implementations
{
    public class InitializeLoyaltyDashboardAirMiles : IInitializeLoyaltyDashboardAirMiles
    {
        static IOrdersService _ordersService => DependencyService.Get<IOrdersService>();

        public async Task<LoyaltyDashboardAirMilesViewModel> ExecuteAsync(CancellationToken cancellationToken = default)
        {
            // Awaited first, so if this load throws, the exception reaches the caller and no view
            // model is built.
            await _ordersService.LoadPreviousOrdersAsync(true);

            return new LoyaltyDashboardAirMilesViewModel();
        }
    }
}
