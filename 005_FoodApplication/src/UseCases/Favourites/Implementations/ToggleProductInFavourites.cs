/*
 * Adds or removes a product from the connected user's favourites depending on its current
 * IsInFavourites value, then has the offers cart service reload its products.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Products;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Cart;
using JalbeRa;
using JalbeRa.Services;

namespace Food.Application.UseCases.Favourites.Implementations;

public class ToggleProductInFavourites : IToggleProductInFavourites
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static Application.Services.IOffersViewCartService _offersViewCartService => DependencyService.Get<Application.Services.IOffersViewCartService>();

    public async Task ExecuteAsync(ProductViewModel product, CancellationToken cancellationToken)
    {
        // The status is null when no user is cached; any status IsConnected rejects throws before
        // a request is made.
        if (!(_userCache.User?.AuthenticationStatus).IsConnected())
        {
            throw new MustLogInException();
        }

        if (product.IsInFavourites)
        {
            await _network.RetryIfNeededAsync(() => _api.RemoveFromFavouritesAsync(product.Sku), cancellationToken);
            // The flag changes only after the awaited call returns, so a failed request leaves it
            // as it was.
            product.IsInFavourites.Value = false;
        }
        else
        {
            // The entry carries the quantity now in the product's incremental input; the selected
            // option id may be null.
            await _network.RetryIfNeededAsync(() => _api.AddToFavouritesAsync(new CartEntryModel(product.Sku, product.IncrementalInputModel.Quantity, false, product.OptionsConfigurationId, product.SelectedOption?.Id)), cancellationToken);
            product.IsInFavourites.Value = true;
        }

        _offersViewCartService.ReloadProducts();
    }
}
