/*
 * Fetches autocomplete search suggestions and matching products for a typed input. The gateway
 * call runs on the thread pool inside the network service's RetryIfNeededAsync, and each product
 * model becomes a view model with the variant flag set to true.
 */
using Food.Application.ViewModels.Products;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Products;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products;

public class AutocompleteSearch : IAutocompleteSearch
{
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();

    private static INetworkService _networkService => DependencyService.Get<INetworkService>();

    public Task<(List<SearchSuggestionModel> searchSuggestions, List<ProductViewModel> productSuggestions)> ExecuteAsync(string input, CancellationToken cancellationToken)
    {
        return Task.Run(async () =>
        {
            return await _networkService.RetryIfNeededAsync(async () =>
            {
                var (suggestions, searchProductResponses) = await _api.GetProductAutocompleteSuggestionsAsync(input, cancellationToken);

                // A null product list becomes an empty one so the projection below always has
                // something to enumerate; suggestions are returned exactly as the gateway gave
                // them.
                searchProductResponses ??= new(0);

                var products = (await Task.WhenAll(searchProductResponses.Select(v => ProductViewModel.FromModel(v, true)))).ToList();

                return (suggestions, products);
            }, cancellationToken);
        });
    }
}
