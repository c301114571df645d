/*
 * Fetches the Air Miles balance from the API gateway through the network retry helper. An
 * authentication-required failure is turned into a null balance.
 */
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using JalbeRa.Services;

namespace Food.Application.Services.Implementations;

public class AirMilesService : IAirMilesService
{
    /// <summary>
    /// Resolved from DependencyService on every access, not cached in a field.
    /// </summary>
    static IApiGateway _gateway => DependencyService.Get<IApiGateway>();
    static INetworkService _network => DependencyService.Get<INetworkService>();

    public async Task<AirMilesBalanceModel> GetBalance()
    {
        try
        {
            return await _network.RetryIfNeededAsync(async () =>
            {
                return await _gateway.GetAirMilesBalanceAsync();
            });
        }
        catch (AirMilesAuthenticationRequiredException)
        {
            // Only this exception becomes null; any other failure reaches the caller.
            return null;
        }
    }
}
