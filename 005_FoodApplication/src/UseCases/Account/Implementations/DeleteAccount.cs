using Food.Definitions.Gateways;
using Microsoft.Maui.Controls;
using JalbeRa.Services;

namespace Food.Application.UseCases.Account.Implementations;

public class DeleteAccount : IDeleteAccount
{
    static INetworkService _network => DependencyService.Get<INetworkService>();
    static IApiGateway     _api     => DependencyService.Get<IApiGateway>();

    /// <summary>
    /// Success is only the task finishing; no result or status comes back from the deletion.
    /// </summary>
    public async Task ExecuteAsync()
    {
        await _network.RetryIfNeededAsync(
            async () => await _api.DeleteAccountAsync(),
            3); // Un nombre élevé de retry sur delete peut faire échouer la requête. Ça n'est pas le comportement attendu
    }
}
