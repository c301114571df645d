/*
 * Sends a carousel product's changed quantity to the cart API and syncs the cart cache and the
 * product with the server's reply. The API call happens only when the quantity differs from
 * originalQuantity. The cart update event is raised in both cases, and the same product instance
 * is returned.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Input;
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Cart;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using System;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.OffersViewProductCarousel.Implementations;

public class UpdateProductToCart : IUpdateProductToCart
{
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static IEventsService _events => DependencyService.Get<IEventsService>();

    public async Task<OffersViewProductViewModel> ExecuteAsync(OffersViewProductViewModel? product, int originalQuantity, CancellationToken cancellationToken)
    {
        return await Task.Run(async () =>
        {
            // product must not be null; a null value throws NullReferenceException inside the
            // task.
            if (product!.IncrementalInputModel.Quantity != originalQuantity)
            {
                var result = await _network.RetryIfNeededAsync(async () =>
                {
                    // The cart entry is addressed by its insertion index, so a product without one
                    // cannot be updated.
                    if (product.InsertionIndex is null)
                    {
                        throw new InvalidOperationException("Product without insertion index cannot be updated");
                    }
                    return await _api.UpdateCartEntryAsync(product.InsertionIndex.Value, new CartEntryModel(product.Sku, product.IncrementalInputModel.Quantity, false, product.OptionsConfigurationId, product.SelectedOption?.Id));
                }, cancellationToken, 3u);

                // The first two items of the reply become the cart's total and distinct product
                // counts. The third overwrites the local quantity, so the product shows what the
                // server recorded.
                _cartCache.TotalProductCount = result.Item1;
                _cartCache.TotalDifferentProductCount = result.Item2;
                product.IncrementalInputModel.Quantity = result.Item3;
            }

            _events.UpdateCart();
            return product;
        }, cancellationToken);
    }
}
