/*
 * Returns the aisle tree, fetching it from the API once and serving later calls from the shared
 * aisles cache. The work runs on a thread-pool task. When e-commerce is disabled it returns
 * without touching the cache or the network. Otherwise a cached list is returned as is, and a
 * fresh fetch goes through the network service's retry wrapper before it is stored.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Aisles;
using Food.Definitions.Gateways;
using Food.Services.EnvironmentConfigs;
using JalbeRa.Services;
using Food.Application.Services;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Aisles.Implementations;

public class GetAllAisles : IGetAllAisles
{
    private static IAislesCache _aislesCache => DependencyService.Get<IAislesCache>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();

    public async Task<IReadOnlyList<AisleTreeViewModel>> ExecuteAsync(CancellationToken cancellationToken = default)
        => await Task.Run(async () =>
        {
            if (!_env.EnableEcomm)
            {
                // For this list type, default is null, so callers get null rather than an empty
                // list when e-commerce is off.
                return default;
            }

            if (_aislesCache.AllAisles != null)
            {
                return _aislesCache.AllAisles;
            }

            var allAisles = await _network.RetryIfNeededAsync(
                async () => (await _api.GetAllAislesAsync(cancellationToken)).Select(AisleTreeViewModel.FromBusiness).ToList(),
                cancellationToken);

            // The cache is filled only after a successful fetch; if the retry wrapper throws, it
            // stays null and the next call fetches again.
            _aislesCache.AllAisles = allAisles;

            return allAisles;
        });
}
