/*
 * Adds a force-reload setter to the partial quick shop cache; omitting the argument passes true.
 */
using Food.Application.ViewModels.Favourites;
using Food.Application.ViewModels.Products;

namespace Food.Application.Caches;

public partial interface IQuickShopCache
{
    void SetForceReload(bool isForceReload = true);
}
