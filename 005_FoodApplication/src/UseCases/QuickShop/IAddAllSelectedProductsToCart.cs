/*
 * Async contract taking a QuickShopFavouritesViewModel and returning a boolean; it takes no
 * cancellation token.
 */
using Food.Application.ViewModels.QuickShop;
using System.Threading.Tasks;

namespace Food.Application.UseCases.QuickShop;

public interface IAddAllSelectedProductsToCart
{
    Task<bool> ExecuteAsync(QuickShopFavouritesViewModel qsFavouritesVM);
}
