/*
 * Holds the quick-shop product lists in memory, each with one force-reload flag. SetForceReload
 * sets all three flags together, and ClearProducts, also run on cache invalidation, sets the lists
 * to null.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using Food.Application.ViewModels.Favourites;
using Food.Application.ViewModels.Products;
using Food.Services.Events;
using Microsoft.Maui.Controls;

namespace Food.Application.Caches.Implementations;

public class QuickShopCache : IQuickShopCache
{
    private static IEventsService _events => DependencyService.Get<IEventsService>();

    public QuickShopCache()
    {
        _events.OnCacheDataInvalidated += ClearProducts;
    }

    public List<ProductViewModel> UsalProducts { get; set; }

    public (List<ProductViewModel> PreviousPurchases, bool HasReachedEnd) PreviousPurchasesProducts { get; set; }

    public List<CheckableProductViewModel> FavoritesProducts { get; set; }

    public bool IsUsalProductsForceReload { get; set; }

    public bool IsPreviousPurchasesProductsForceReload { get; set; }

    public bool IsFavoritesProductsForceReload { get; set; }

    /// <summary>
    /// Defaults to true; passing false clears all three flags at once.
    /// </summary>
    public void SetForceReload(bool isForceReload = true)
    {
        IsUsalProductsForceReload = isForceReload;
        IsPreviousPurchasesProductsForceReload = isForceReload;
        IsFavoritesProductsForceReload = isForceReload;
    }

    /// <summary>
    /// Only the lists are reset and the previous-purchases end flag becomes false; the force-reload
    /// flags keep their values.
    /// </summary>
    public Task ClearProducts()
    {
        UsalProducts = null;
        PreviousPurchasesProducts = (null, false);
        FavoritesProducts = null;
        return Task.CompletedTask;
    }
}
