/*
 * Serves cart data for the offers view: an optionally forced load, cache clearing, per-SKU count
 * updates with an optional insertion index, total updates, delivery info, and product lookup by
 * SKU.
 */
using Food.Application.Stores.Carts;
using Food.Application.ViewModels.Carts;
using Food.Application.ViewModels.Offers;

namespace Food.Application.Services;

public interface IOffersViewCartService
{
    Task LoadAsync(bool forceReload = false);
    Task ClearCacheAsync();

    void UpdateCartProductCount(string sku, int count, int? insertionIndex);

    void UpdateTotalProductCount(int newCount);

    DeliveryInfoViewModel GetDeliveryInfo();

    OffersViewProductCarouselViewModel.OffersViewProductViewModel GetProduct(string sku);

    void ReloadProducts();
}
