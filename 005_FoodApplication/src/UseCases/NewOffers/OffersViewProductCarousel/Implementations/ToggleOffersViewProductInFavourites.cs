/*
 * Flips a product's favourite state on the server and then on its view model, after checking that
 * the user is connected. The branch follows the product's current IsInFavourites flag, and the
 * offers cart service reloads its products after either branch.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Cart;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using Food.Application.ViewModels.Offers;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations;

public class ToggleOffersViewProductInFavourites : IToggleOffersViewProductInFavourites {
    static IApiGateway _api => DependencyService.Get<IApiGateway>();

    static INetworkService _networkService => DependencyService.Get<INetworkService>();

    static IUserCache _userCache => DependencyService.Get<IUserCache>();

    static IOffersViewCartService _offersViewCartService => DependencyService.Get<IOffersViewCartService>();
    
    
    public async Task ExecuteAsync(OffersViewProductCarouselViewModel.OffersViewProductViewModel product, CancellationToken cancellationToken) {
          await Task.Run(async () => {
              
              _userCache.CheckUserIsConnected();
              
              // The flag is set only after the call returns, so if it throws the view model keeps
              // its old state.
              if (product.IsInFavourites) {

                  await _networkService.RetryIfNeededAsync(() => _api.RemoveFromFavouritesAsync(product.Sku),
                      cancellationToken);
                  
                  product.IsInFavourites = false;
              }else{
                  
                  // Adding sends the product's current quantity and selected option in a cart
                  // entry, while removing needs only the Sku.
                  await _networkService.RetryIfNeededAsync(() => _api.AddToFavouritesAsync(new CartEntryModel(
                          product.Sku,
                          product.IncrementalInputModel.Quantity,
                          false,
                          product.OptionsConfigurationId,
                          product.SelectedOption?.Id) ),
                      cancellationToken);
                  
                  product.IsInFavourites = true;
              }
              
              _offersViewCartService.ReloadProducts();
          }, cancellationToken);
    }
}
