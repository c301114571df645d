/*
 * Returns the favourite products as checkable view models, served from the quick-shop cache unless
 * a reload is due. A reload fetches aisle groups from the API with network retry and flattens
 * every aisle's product entries into one list. It then builds one view model per entry, one after
 * another, sorts them by entry number and stores the result in the cache, clearing the cache's
 * force-reload flag.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.ViewModels.Favourites;
using Food.Application.ViewModels.Products;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Products;
using JalbeRa.Services;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Favourites.Implementations
{
    public class GetAllFavourites : IGetAllFavourites
    {
        static IApiGateway _api => DependencyService.Get<IApiGateway>();
        static INetworkService _network => DependencyService.Get<INetworkService>();
        static IQuickShopCache _quickShopCache => DependencyService.Get<IQuickShopCache>();

        public async Task<List<CheckableProductViewModel>> ExecuteAsync(bool isRefresh, CancellationToken cancellationToken)
        {
            // A reload happens when the cache flags one, holds no list yet, or the caller asks to
            // refresh, so the else branch only returns a non-null cached list.
            bool forceReload = _quickShopCache.IsFavoritesProductsForceReload || _quickShopCache.FavoritesProducts == null || isRefresh;

            if (forceReload)
            {
                // A null API result becomes an empty list, so the cache then holds an empty list
                // and later calls skip the fetch until a refresh or a new force-reload flag.
                var historyList = await _network.RetryIfNeededAsync(async () =>
                                    await _api.GetFavouritesAsync(cancellationToken), cancellationToken)
                                    ?? new List<Definitions.Models.Favourites.FavouriteAisleGroupModel>(0);

                var tuplelist = new List<(ProductModel product, int count, string pickingOptionCode, int entryNumber)>();
                foreach (var aisle in historyList)
                {
                    tuplelist.AddRange(aisle.Products.ToList());
                }

                List<CheckableProductViewModel> checkableProduct = new List<CheckableProductViewModel>();
                foreach (var item in tuplelist)
                {
                    CheckableProductViewModel c = new CheckableProductViewModel(await ProductViewModel.FromModel(item.product, true), item.count, item.entryNumber, false);
					checkableProduct.Add(c);
                }
                
                var ret = checkableProduct.OrderBy(x => x.EntryNumber).ToList();
                if (forceReload)
                {
                    _quickShopCache.IsFavoritesProductsForceReload = false;
                }

                // The same list instance is cached and returned, so changes a caller makes to it
                // show up in later cached reads.
                _quickShopCache.FavoritesProducts = ret;
                return ret;
            }
            else
            {
                return _quickShopCache.FavoritesProducts;
            }
        }
    }
}
