/*
 * Holds three quick-shop product lists, each with its own force-reload flag: UsalProducts,
 * previous purchases paired with an end-reached flag, and favourites. ClearProducts drops the
 * lists.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using Food.Application.ViewModels.Favourites;
using Food.Application.ViewModels.Products;

namespace Food.Application.Caches
{
    public partial interface IQuickShopCache
    {
        List<ProductViewModel>? UsalProducts { get; set; }
        (List<ProductViewModel>? PreviousPurchases, bool HasReachedEnd) PreviousPurchasesProducts { get; set; }
        List<CheckableProductViewModel>? FavoritesProducts { get; set; }
        bool IsUsalProductsForceReload { get; set; }
        bool IsPreviousPurchasesProductsForceReload { get; set; }
        bool IsFavoritesProductsForceReload { get; set; }
        Task ClearProducts();
    }
}
