/*
 * Declares a cancellable asynchronous use case that produces a LoyaltyDashboardAirMilesViewModel.
 */
using Food.Application.ViewModels.Account;

namespace Food.Application.UseCases.Account;

public interface IInitializeLoyaltyDashboardAirMiles
{
    Task<LoyaltyDashboardAirMilesViewModel> ExecuteAsync(CancellationToken cancellationToken = default);
}
