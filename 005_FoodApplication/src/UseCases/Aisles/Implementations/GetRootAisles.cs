/*
 * Returns the root aisles from the aisles cache when it holds them. Otherwise it fetches them from
 * the API through the network retry helper. Each aisle is paired with a glyph and color looked up
 * by its id, and the resulting list is stored in the cache.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Aisles;
using Food.Resources;
using Food.Definitions.Gateways;
using Microsoft.Maui.Controls;
using JalbeRa.Services;

#nullable disable
namespace Food.Application.UseCases.Aisles.Implementations;

public class GetRootAisles : IGetRootAisles
{
    private static IAislesCache _aislesCache => DependencyService.Get<IAislesCache>();
    private static IApiGateway _api         => DependencyService.Get<IApiGateway>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();

    public async Task<IReadOnlyList<AisleViewModel>> ExecuteAsync(CancellationToken cancellationToken = default)
    {
        // Any non-null cached list, even an empty one, is returned without a request.
        if (_aislesCache.RootAisles is not null)
        {
            return _aislesCache.RootAisles;
        }

        var aisles = (await _network.RetryIfNeededAsync(async () => await _api.GetRootAislesAsync(cancellationToken), cancellationToken))
            .Select(x =>
            {
                // Glyph and color come from a static lookup keyed only by the aisle id.
                var (glyph, color) = StaticResource.GetAisleGlyph(x.Id);
                return new AisleViewModel(x.Id, x.Name, x.WebViewUrl, glyph, color);
            })
            .ToList();

        // Caching the list lets later calls skip the network.
        _aislesCache.RootAisles = aisles;
        return aisles;
    }
}
