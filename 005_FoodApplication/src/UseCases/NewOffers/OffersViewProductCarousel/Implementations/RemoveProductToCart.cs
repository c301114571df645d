/*
 * Removes one product from the remote cart by its insertion index, stores the returned total and
 * distinct-product counts in the cart cache, clears the product's cart state and raises the cart
 * update event.
 */
using Food.Application.Caches;
using Food.Definitions.Gateways;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using Food.Application.ViewModels.Offers;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations;

public class RemoveProductToCart : IRemoveProductToCart {
    #region Private Methods

    static IApiGateway _api => DependencyService.Get<IApiGateway>();

    static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    
    static INetworkService _network => DependencyService.Get<INetworkService>();

    static IEventsService _events => DependencyService.Get<IEventsService>();

    #endregion

    public async Task<OffersViewProductCarouselViewModel.OffersViewProductViewModel> ExecuteAsync(OffersViewProductCarouselViewModel.OffersViewProductViewModel product, CancellationToken cancellationToken) {
        return await Task.Run(async () => {
            
            (_cartCache.TotalProductCount, _cartCache.TotalDifferentProductCount) = await _network.RetryIfNeededAsync(async () => {
                 // A product with no insertion index throws InvalidOperationException inside the
                 // retried call, before any request is made.
                 return await _api.RemoveProductFromCartAsync(product.InsertionIndex ?? throw new InvalidOperationException("Product without insertion index cannot be removed"));
            }, cancellationToken);

            // These run only after the server call returns, and the quantity is left as it was.
            product.IsInCart = false;
            product.InsertionIndex = null;
          
            _events.UpdateCart();

            return product;

        }, cancellationToken);
    }
}
