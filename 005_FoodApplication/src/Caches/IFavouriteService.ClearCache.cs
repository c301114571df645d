/*
 * Adds to the favourite service's contract a method that clears its cache asynchronously.
 */
using Food.Definitions.Models.Products;
using JalbeRa.ViewModels;

namespace Food.Application.Caches;

public partial interface IFavouriteService
{
    Task ClearCacheAsync();
}
