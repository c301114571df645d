/*
 * Returns the usual products list, served from the quick shop cache unless a refresh is asked for,
 * the cache's reload flag is set or nothing is cached. A fetch walks the gateway's pages of ten,
 * starting at page 1, under the network service's retry wrapper. It then clears the reload flag
 * and replaces the cached list.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Products;
using Food.Definitions.Gateways;
using Food.Services;
using JalbeRa.Services;

namespace Food.Application.UseCases.Products.Implementations;

/// <inheritdoc />
public class StreamUsualProducts : IStreamUsualProducts
{
    /// <summary>
    /// API Gateway
    /// </summary>
    private static IApiGateway _apiGateway => DependencyService.Get<IApiGateway>();

    /// <summary>
    /// NetworkService
    /// </summary>
    private static INetworkService _networkService => DependencyService.Get<INetworkService>();

    /// <summary>
    /// Quick shop cache
    /// </summary>
    private static IQuickShopCache _quickShopCache => DependencyService.Get<IQuickShopCache>();

    /// <inheritdoc />
    public async Task<List<ProductViewModel>> ExecuteAsync(
        bool refreshForceReload,
        CancellationToken cancellationToken = default)
    {
        int pageIndex = 1;

        var productsList = new List<ProductViewModel>();

        var forceReload = refreshForceReload || _quickShopCache.IsUsalProductsForceReload || _quickShopCache.UsalProducts == null;

        if (!forceReload)
            return _quickShopCache.UsalProducts;

        bool hasMore;
        do
        {
            var getProductsResult =
                await _networkService.RetryIfNeededAsync(
                    async () =>
                    {
                        var result = await _apiGateway.GetUsualProductsAsync(10, pageIndex, cancellationToken);
                        // The index advances only after the request returns, so rerunning the
                        // lambda after a failed request asks for the same page.
                        pageIndex++;
                        return result;
                    }, cancellationToken);

            var products = getProductsResult.Item1;
            hasMore = getProductsResult.HasMore;

            if (products == null || !products.Any())
                continue;

            foreach (var product in products)
            {
                productsList.Add(await ProductViewModel.FromModel(product, true));
            }
        } while (hasMore);

        if (forceReload)
        {
            _quickShopCache.IsUsalProductsForceReload = false;
        }

        _quickShopCache.UsalProducts = productsList;
        return productsList;
    }
}
