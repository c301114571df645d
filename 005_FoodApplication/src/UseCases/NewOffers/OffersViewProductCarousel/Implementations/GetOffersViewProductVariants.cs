/*
 * Builds the variants drawer view model for one product. Variants are read from the product cache,
 * keyed by sku and variantId, and are fetched from the gateway only on a cache miss. Each variant
 * becomes a carousel product view model whose favourite flag is looked up one variant at a time,
 * so a drawer of n variants makes n favourite calls after the variant fetch.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Offers.OffersViewProductVarietiesDrawer;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Products;
using Microsoft.Maui.Controls;
using JalbeRa.Services;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations;

public class GetOffersViewProductVariants : IGetOffersViewProductVariants {
    static IApiGateway _apiGateway => DependencyService.Get<IApiGateway>();
    
    static INetworkService _networkService => DependencyService.Get<INetworkService>();

    static IProductCache _productCache => DependencyService.Get<IProductCache>();
    
    static IFavouriteService _favouriteService => DependencyService.Get<IFavouriteService>();

    static IOffersViewCartService _cartService => DependencyService.Get<IOffersViewCartService>();

    public async Task<OfferViewProductVarietiesViewModel> ExecuteAsync(string sku, string variantId, string trackingItemsListName, CancellationToken cancellationToken){

        return await Task.Run(async () => {
            var productVariants = _productCache.GetVariants(sku, variantId);
            var productList = new List<OffersViewProductCarouselViewModel.OffersViewProductViewModel>();

            // A null from the cache counts as a miss; the fetch passes maxAttempts: 5 to the retry
            // helper, and its result is stored in the cache as returned, before the null fallback
            // below.
            if (productVariants is null) {
                productVariants = await _networkService.RetryIfNeededAsync(() => {
                        return _apiGateway.GetProductVariantsAsync(variantId, sku, cancellationToken);
                    },
                    cancellationToken, maxAttempts: 5);

                _productCache.SetVariants(sku, variantId, productVariants);
                // If the gateway returned null, the local list becomes empty, so the drawer shows
                // no variants instead of failing.
                productVariants ??= new List<ProductModel>();
            }

            if (productVariants is not null && productVariants.Any()) {
                foreach (var variant in productVariants) {
                
                    var productViewModel = new OffersViewProductCarouselViewModel.OffersViewProductViewModel(variant, false);

                    // Variants are awaited in sequence, so the order of Variants matches the order
                    // the cache or gateway gave.
                    productViewModel.IsInFavourites = (bool)await _networkService.RetryIfNeededAsync(
                        async () => await _favouriteService.GetIsInFavouritesAsync(variant),
                        cancellationToken);

                    productList.Add(productViewModel);
                }
            }

            
            // trackingItemsListName is passed through unchanged for the drawer.
            return new OfferViewProductVarietiesViewModel {
                Variants = productList,
                TrackingItemsListName = trackingItemsListName
            };

        }, cancellationToken);
    }
}
