/*
 * Fetches products for a set of SKUs through the API gateway, wrapped in RetryIfNeededAsync, and
 * converts each into a view model using the caller's variant button flag.
 */
using Food.Application.ViewModels.Products;
using Food.Definitions.Gateways;
using JalbeRa.Services;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products.Implementations;

public class SearchProductsBySku : ISearchProductsBySku
{
    private static IApiGateway _apiGateway => Microsoft.Maui.Controls.DependencyService.Get<IApiGateway>();

    private static INetworkService _networkService => Microsoft.Maui.Controls.DependencyService.Get<INetworkService>();

    public async Task<List<ProductViewModel>> ExecuteAsync(IEnumerable<string> skus, bool allowVariantButton = false, CancellationToken cancellationToken = default)
    {
        // A null gateway result becomes an empty list, so callers get an empty list rather than
        // null.
        var collection = (await _networkService.RetryIfNeededAsync(() => _apiGateway.SearchProductsBySkuAsync(skus, cancellationToken), cancellationToken) ?? new(0)).Select(v => ProductViewModel.FromModel(v, allowVariantButton));

        return (await Task.WhenAll(collection)).ToList();
    }
}
