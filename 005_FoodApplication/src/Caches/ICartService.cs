/*
 * Declares the cart contract: loading or clearing the cached cart, adding, updating and removing
 * product entries, tracking per-SKU and total counts, registering products and reading delivery
 * info.
 */
using Food.Application.ViewModels.Carts;
using Food.Application.ViewModels.Products;
using Food.Definitions.Models.Products;

namespace Food.Application.Caches;

public interface ICartService
{
    Task LoadAsync(bool forceReload = false);
    Task ClearCacheAsync();

    /// <summary>
    /// The cast is needed: an array argument would otherwise bind back to this params overload and
    /// recurse. The success and failure lists are discarded.
    /// </summary>
    Task AddAsync(params ProductViewModel[] entries) => AddAsync((IEnumerable<ProductViewModel>)entries);
    Task<(List<ProductViewModel> successes, List<ProductViewModel> failures)> AddAsync(IEnumerable<ProductViewModel> entries);
    Task UpdateAsync(ProductViewModel entry);
    Task RemoveAsync(ProductViewModel entry);

    void UpdateCartProductCount(string sku, int count, int? insertionIndex);
    void UpdateTotalProductCount(int newCount);

    ProductViewModel RegisterProduct(ProductViewModel product);
    void ClearProductCounts();

    DeliveryInfoViewModel GetDeliveryInfo();
}
