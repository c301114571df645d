using Food.Application.Caches;
using Food.Application.Services;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using JalbeRa.Services;

namespace Food.Application.UseCases.Account.Implementations;

public class RefreshAirMilesBalance : IRefreshAirMilesBalance
{
    static IAirMilesService _airMilesService => DependencyService.Get<IAirMilesService>();
    static IExceptionHandlingService _exceptionHandler => DependencyService.Get<IExceptionHandlingService>();
    static IUserCache _userCache => DependencyService.Get<IUserCache>();

    public async Task ExecuteAsync()
    {
        await Task.Run(async () =>
        {
            // Only members (any member status) have a balance to fetch; guests, a missing user or
            // any other status skip the request entirely.
            if (!(_userCache.User?.AuthenticationStatus).IsMember())
                return;

            // Failures go to the shared exception handler, so this method does not throw on a
            // failed balance fetch.
            await _exceptionHandler.HandleAsync(async () =>
            {
                var balance = await _airMilesService.GetBalance();
                // Balance may be null when AirMiles authentication is required, and is stored as
                // such.
                _userCache.User.UpdateAirMilesBalance(balance);
            });
        });
    }
}
