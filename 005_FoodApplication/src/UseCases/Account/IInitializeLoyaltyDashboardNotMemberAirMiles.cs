/*
 * Declares a cancellable asynchronous use case that produces a
 * LoyaltyDashboardNotMemberAirMilesViewModel, with the token defaulting to none.
 */
using Food.Application.ViewModels.Account;

namespace Food.Application.UseCases.Account;

public interface IInitializeLoyaltyDashboardNotMemberAirMiles
{
    Task<LoyaltyDashboardNotMemberAirMilesViewModel> ExecuteAsync(CancellationToken cancellationToken = default);
}
