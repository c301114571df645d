/*
 * Adds a batch of carousel products to the remote cart, then writes the server's answer back into
 * the shared cart cache and into each product view model. The user and cart checks run first, and
 * the add call goes through the network retry helper. Only after that call returns are the cart
 * totals stored, the cart update event raised and the offers cart reloaded, so listeners read the
 * new totals.
 */
using Food.Application.Caches;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Cart;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using Food.Application.ViewModels.Offers;
using Food.Application.Services;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations;

public class AddProductToCart : IAddProductToCart {
    #region Private Methods

    /// <summary>
    /// Each of these expression-bodied properties calls DependencyService.Get on every access
    /// instead of holding one instance.
    /// </summary>
    static IApiGateway _api => DependencyService.Get<IApiGateway>();
    
    static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    
    static INetworkService _networkService => DependencyService.Get<INetworkService>();
    
    static IUserCache _userCache => DependencyService.Get<IUserCache>();
    
    static IEventsService _events => DependencyService.Get<IEventsService>();
    
    static IOffersViewCartService _offersViewCartService => DependencyService.Get<IOffersViewCartService>();
    
    #endregion

    public async Task ExecuteAsync(IEnumerable<OffersViewProductCarouselViewModel.OffersViewProductViewModel> products, CancellationToken cancellationToken) {
        
        await Task.Run( async () => {
            _userCache.CheckUserIsConnected();
            _cartCache.CheckWasCartCreated();

            var (totalProductCount, totalDifferentProductCount, results) = await _networkService.RetryIfNeededAsync(async () => {
                return await _api.AddProductToCartAsync(
                    products.Select(p =>
                        new CartEntryModel(p.Sku, p.IncrementalInputModel.Quantity, false, p.OptionsConfigurationId, p.SelectedOption?.Id)
                    )
                );
            }, cancellationToken);

            _cartCache.TotalProductCount = totalProductCount;
            _cartCache.TotalDifferentProductCount = totalDifferentProductCount;
            _events.UpdateCart();
            
            _offersViewCartService.ReloadProducts();
            
            List<OffersViewProductCarouselViewModel.OffersViewProductViewModel> updatedProducts = [];
            List<OffersViewProductCarouselViewModel.OffersViewProductViewModel> productsNotAdded = [];
            
            // Zip pairs each product with the result at the same position and stops at the shorter
            // sequence, so the results must come back in the order the entries were sent; products
            // is enumerated again here.
            foreach (var (product, result) in products.Zip(results, (a, b) => (a, b))) {
                var (InsertionIndex, Quantity, wasAdded) = result;
                
                // A product the server did not add keeps its old index, quantity and in-cart flag;
                // for one that was added, a returned quantity of 0 makes IsInCart false.
                if (wasAdded) {
                    
                    product.InsertionIndex = InsertionIndex;
                    product.IncrementalInputModel.Quantity = Quantity;
                    product.IsInCart = product.IncrementalInputModel.Quantity > 0;
                    
                    updatedProducts.Add(product);

                    continue;
                }
                
                productsNotAdded.Add(product);
            }
            
        }, cancellationToken);
    }
}
