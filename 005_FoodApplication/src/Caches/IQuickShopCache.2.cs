using Food.Application.ViewModels.Favourites;
using Food.Application.ViewModels.Products;

namespace Food.Application.Caches;

public interface IQuickShopCache
{
    List<ProductViewModel> UsalProducts { get; set; }

    (List<ProductViewModel> products, bool changes) PreviousPurchasesProducts { get; set; }
    
    List<CheckableProductViewModel> FavoritesProducts { get; set; }

    bool IsUsalProductsForceReload { get; set; }

    bool IsPreviousPurchasesProductsForceReload { get; set; }
 
    bool IsFavoritesProductsForceReload { get; set; }

    /// <summary>
    /// Sets all three force-reload flags to the same value in one call.
    /// </summary>
    void SetForceReload(bool isForceReload = true);

    Task ClearProducts();
}
