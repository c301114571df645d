/*
 * Returns previously purchased products, either from the quick shop cache or by fetching pages of
 * ten from the API gateway under the network service's retry wrapper. A fetch happens when a
 * refresh or load-more is asked for, when the cache flags a week change, or when no products are
 * cached. A fetch that finds products stores that page, appending it to the cached list for
 * load-more or replacing the cache otherwise.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Products;
using Food.Definitions.Gateways;
using Food.Services;
using JalbeRa.Services;

namespace Food.Application.UseCases.Products.Implementations;

/// <inheritdoc />
public class StreamPreviouslyPurchasedProducts : IStreamPreviouslyPurchasedProducts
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
    public async Task<(List<ProductViewModel>, bool)> ExecuteAsync(
        bool refreshForceReload,
        bool loadMore,
        int pageIndex,
        CancellationToken cancellationToken = default)
    {
        var productsViewModel = new List<ProductViewModel>();
        var productsViewModelCache = _quickShopCache.PreviousPurchasesProducts.Item1;

        var isChangingWeeks = _quickShopCache.IsPreviousPurchasesProductsForceReload;
        var forceReload = refreshForceReload || loadMore || isChangingWeeks || productsViewModelCache == null;

        // A week change restarts paging at page 1, whatever index the caller passed.
        pageIndex = isChangingWeeks ? 1 : pageIndex;

        if (!forceReload)
            return _quickShopCache.PreviousPurchasesProducts;

        bool hasMore;
        do
        {

            var getProductsResult =
                await _networkService.RetryIfNeededAsync(
                    async () =>
                    {
                        var result = await _apiGateway.GetPreviouslyPurchasedProductsAsync(10, pageIndex, cancellationToken);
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
                var productViewModel = await ProductViewModel.FromModel(product, true);

                // Products whose view model comes back null are dropped.
                if(productViewModel is not null)
                    productsViewModel.Add(productViewModel);
            }

            _quickShopCache.IsPreviousPurchasesProductsForceReload = false;

            if (loadMore)
            {
                productsViewModelCache.AddRange(productsViewModel);
                _quickShopCache.PreviousPurchasesProducts = (productsViewModelCache, hasMore);
            }
            else
            {
                _quickShopCache.PreviousPurchasesProducts = (productsViewModel, hasMore);
            }


            // Returns after the first non-empty page, so later pages need another call.
            return (productsViewModel, hasMore);
        } while (hasMore);

        _quickShopCache.PreviousPurchasesProducts = (productsViewModel, hasMore);
        return (productsViewModel, hasMore);
    }
}
