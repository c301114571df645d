using Food.Definitions.Models.Products;
using JalbeRa.ViewModels;

namespace Food.Application.Caches;

public interface IFavouriteService
{
    Task ClearCacheAsync();

    /// <summary>
    /// The answer is wrapped in a Ref, so callers hold a shared value that can change after it is
    /// returned.
    /// </summary>
    Task<Ref<bool>> GetIsInFavouritesAsync(ProductModel product);

    /// <summary>
    /// Favourites are keyed by sku here, while reads take a whole product.
    /// </summary>
    Task SetIsInFavouritesAsync(string sku, bool value);
}
