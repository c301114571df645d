/*
 * Returns the popular search suggestions from the API gateway, with the call run on the thread
 * pool inside the network service's RetryIfNeededAsync. The result is passed back as the gateway
 * gives it, with no null handling or conversion.
 */
using Food.Definitions.Gateways;
using Food.Definitions.Models.Products;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products;

public class GetPopularSearches : IGetPopularSearches
{
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();

    private static INetworkService _networkService => DependencyService.Get<INetworkService>();

    public Task<List<SearchSuggestionModel>> ExecuteAsync(CancellationToken cancellationToken = default)
    {
        return Task.Run(async () =>
        {
            return await _networkService.RetryIfNeededAsync(async () =>
            {
                return await _api.GetPopularSearchesAsync(cancellationToken);
            }, cancellationToken);
        });
    }
}
