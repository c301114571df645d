/*
 * Loads the variants of a product, first from the product cache keyed by SKU and variant id. On a
 * miss it loads them from the API gateway and stores the fetched list in the cache. Every model is
 * then converted into a view model with the variant button disabled.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Products;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Products;
using JalbeRa.Services;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products.Implementations;

public class GetProductVariants : IGetProductVariants
{
    private static IApiGateway _apiGateway => Microsoft.Maui.Controls.DependencyService.Get<IApiGateway>();

    private static INetworkService _networkService => Microsoft.Maui.Controls.DependencyService.Get<INetworkService>();

    private static IProductCache _productCache => Microsoft.Maui.Controls.DependencyService.Get<IProductCache>();

    public async Task<List<ProductViewModel>> ExecuteAsync(ProductViewModel product)
    {
        var productResultsFromCacheAsync = _productCache.GetVariants(product.Sku, product.VariantId);

        // A null from the cache marks a miss; an empty cached list counts as a hit and skips the
        // network.
        if (productResultsFromCacheAsync is null)
        {
            productResultsFromCacheAsync = await _networkService.RetryIfNeededAsync(() => _apiGateway.GetProductVariantsAsync(product.VariantId, product.Sku), 5);
            _productCache.SetVariants(product.Sku, product.VariantId, productResultsFromCacheAsync);
            productResultsFromCacheAsync ??= new List<ProductModel>();
        }

        // Task.WhenAll keeps the order of the source list, so view models come back in cache or
        // gateway order.
        var collection = await Task.WhenAll(productResultsFromCacheAsync.Select(v => ProductViewModel.FromModel(v, false)));

        return collection.ToList();
    }
}
