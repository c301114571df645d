/*
 * Loads previous orders through the orders service with the flag true, then returns a new
 * dashboard view model. Because the load is awaited first, the model is created only after the
 * load finishes.
 */
using Food.Application.Services;
using Food.Application.ViewModels.Account.IxviNia;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Account.Implementations;

public class InitializeLoyaltyDashboardIxviNia : IInitializeLoyaltyDashboardIxviNia
{
    private static IOrdersService _ordersService => DependencyService.Get<IOrdersService>();

    public async Task<LoyaltyDashboardIxviNiaViewModel> ExecuteAsync(CancellationToken cancellationToken = default)
    {
        await _ordersService.LoadPreviousOrdersAsync(true);
        return new LoyaltyDashboardIxviNiaViewModel();
    }
}
