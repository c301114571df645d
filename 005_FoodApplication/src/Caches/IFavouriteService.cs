using System.Threading.Tasks;
using Food.Definitions.Models.Products;
using JalbeRa.ViewModels;

namespace Food.Application.Caches;

public partial interface IFavouriteService
{
    /// <summary>
    /// The result of this method has a reference to a Ref which changes value depending on changes happening on products in favorites.
    /// </summary>
    Task<Ref<bool>> GetIsInFavouritesAsync(ProductModel product);

    /// <summary>
    /// Changes only flags that views still hold, then reloads the products.
    /// </summary>
    Task SetIsInFavouritesAsync(string sku, bool value);
}
