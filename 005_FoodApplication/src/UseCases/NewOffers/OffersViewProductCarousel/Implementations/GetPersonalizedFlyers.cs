/*
 * Loads the personalized offers carousel, either by fetching the first page of personalized flyers
 * from the gateway or by returning the list the cart cache kept from the last fetch. A fetch
 * happens on the first call for an instance, on an explicit refresh, when the cart cache's
 * force-reload flag is set, or when the delivery store differs from the one stored at the previous
 * call. After a fetch, the new list replaces the cached one. Every call records the current store
 * name for the next comparison.
 */
using System.Threading;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Offers;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Cart;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using JalbeRa.ViewModels;
using System;
using System.Collections.Generic;
using System.Linq;
using Food.Application.ViewModels.Carts;
using Food.Definitions.Models.Products;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations;

public class GetPersonalizedFlyers : IGetPersonalizedFlyers {
    static IApiGateway _apiGateway => DependencyService.Get<IApiGateway>();
    
    static IFavouriteService _favouriteService => DependencyService.Get<IFavouriteService>();

    static INetworkService _networkService => DependencyService.Get<INetworkService>();

    static IOffersViewCartService _cartService => DependencyService.Get<IOffersViewCartService>();
    
    
    static IStoreCache _storeCache => DependencyService.Get<IStoreCache>();
    
    static ICartCache _cartCache => DependencyService.Get<ICartCache>();

    public async Task<List<OffersViewProductCarouselViewModel.OffersViewProductViewModel>>  ExecuteAsync(bool refresh, bool firstTimeForInstance,  CancellationToken cancellationToken) {

        return await Task.Run(async () => {
            // Only page 1, holding 24 items, is requested; later pages are not fetched here.
            var pageIndex = 1;
            var pageSize = 24;
            var _products = new List<OffersViewProductCarouselViewModel.OffersViewProductViewModel>();
            
            var serviceInfo = _cartService.GetDeliveryInfo();
            var oldStoreName = _storeCache.OldStoreName;
            
            // An empty stored name means no earlier store, so oldStoreName "" with StoreName "A"
            // is not a change, while "A" to "B" is; a null serviceInfo with a stored name also
            // counts as a change.
            var serviceChanged = !string.IsNullOrEmpty(oldStoreName) && serviceInfo?.StoreName != oldStoreName;
            var forceReload = _cartCache.IsForceReload;
            
            if (firstTimeForInstance || serviceChanged || forceReload || refresh) {
                
                var (results, forceReloadNext) = await _networkService.RetryIfNeededAsync(async () => {
                    return await _apiGateway.GetPersonalizedFlyersAsync(pageSize, pageIndex, cancellationToken);
                }, cancellationToken);

                if (results?.Any() == true) {
                    // The entry and count the app knew for a product (its own adds, the cart page's reports) stay with
                    // it while the server says it is in the cart.
                    var known = (_cartCache.OffersViewProducts ?? []).Where(x => x.InsertionIndex != null).GroupBy(x => x.Sku).ToDictionary(x => x.Key, x => x.First());
                    foreach (var product in results) {
                        var productViewModel = new OffersViewProductCarouselViewModel.OffersViewProductViewModel(product, true);
                        if (productViewModel.IsInCart && known.TryGetValue(product.Sku, out var inCart)) {
                            productViewModel.InsertionIndex = inCart.InsertionIndex;
                            productViewModel.IncrementalInputModel.Quantity = inCart.IncrementalInputModel.Quantity;
                        }

                        productViewModel.IsInFavourites = (bool)await _networkService.RetryIfNeededAsync(
                            async () => await _favouriteService.GetIsInFavouritesAsync(product),
                            cancellationToken);

                        _products.Add(productViewModel);
                    }
                }

                // The flag is cleared only after the fetch returned, so a fetch that throws leaves
                // it set for the next call.
                if (forceReload) {
                    _cartCache.IsForceReload = false;
                }
                
                // An empty or null result still replaces the cache with an empty list.
                _cartCache.OffersViewProducts = _products;
            } else {
                _products = _cartCache.OffersViewProducts;
            }
            
            // When no delivery info is available the previous name is kept, so a later comparison
            // still has a store to compare against.
            _storeCache.OldStoreName = serviceInfo is not null ? serviceInfo.StoreName : oldStoreName;
            return _products;
        }, cancellationToken);
    }
}
