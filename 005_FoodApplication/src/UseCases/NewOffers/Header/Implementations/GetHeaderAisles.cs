/*
 * Returns the first four root aisles for the offers header. It uses the aisles cache when the
 * cache holds any aisles, and otherwise fetches them from the API through the network retry
 * helper. The full fetched list is cached, with each aisle paired to a glyph and color looked up
 * by its id.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.ViewModels.Aisles;
using Food.Definitions.Gateways;
using Microsoft.Maui.Controls;
using JalbeRa.Services;

namespace Food.Application.UseCases.NewOffers.Header.Implementations;

public class GetHeaderAisles : IGetHeaderAisles
{
    private static IAislesCache _aislesCache => DependencyService.Get<IAislesCache>();
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();

    public async Task<IReadOnlyCollection<AisleViewModel>> ExecuteAsync(CancellationToken cancellationToken)
    {
        return await Task.Run(async () =>
        {
            // A null cache list and an empty one both lead to a fetch, so an empty server reply is
            // fetched again on the next call.
            if (_aislesCache?.RootAisles is not null && _aislesCache?.RootAisles?.Count != 0)
                return _aislesCache.RootAisles.Take(4).ToList();

            var aisles = (await _network.RetryIfNeededAsync(async () => await _api.GetRootAislesAsync(cancellationToken), cancellationToken))
                .Select(x =>
                {
                    var (glyph, color) = Food.Resources.StaticResource.GetAisleGlyph(x.Id);
                    return new AisleViewModel(x.Id, x.Name, x.WebViewUrl, glyph, color);
                })
                .ToList();

            // The whole list is cached even though callers receive only the first four aisles.
            _aislesCache.RootAisles = aisles;
            return aisles.Take(4).ToList();
        }, cancellationToken);
    }
}
