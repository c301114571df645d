/*
 * Same flow for the non-member dashboard: previous orders are loaded through the orders service
 * with the flag true and awaited. Only after that is a new non-member dashboard view model created
 * and returned.
 */
using Food.Application.Services;
using Food.Application.ViewModels.Account.IxviNia;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Account.Implementations;

public class InitializeLoyaltyDashboardNotMemberIxviNia : IInitializeLoyaltyDashboardNotMemberIxviNia
{
    private static IOrdersService _ordersService => DependencyService.Get<IOrdersService>();

    public async Task<LoyaltyDashboardNotMemberIxviNiaViewModel> ExecuteAsync(CancellationToken cancellationToken = default)
    {
        await _ordersService.LoadPreviousOrdersAsync(true);
        return new LoyaltyDashboardNotMemberIxviNiaViewModel();
    }
}
