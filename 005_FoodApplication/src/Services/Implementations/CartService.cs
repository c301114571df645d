/*
 * Edits the signed-in user's cart through the API and mirrors the resulting totals into both a
 * writeable cart store and a cart cache. Every cart-changing call holds one AsyncLock, first
 * checks that the user is connected, and goes through the network retry helper. It then copies the
 * server's counts into both places and raises the cart update event. Local product view models are
 * patched in place with the returned quantity and insertion index. Loading is done once until
 * ClearCacheAsync, raised by the cache-invalidation event, resets the loaded flag.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Stores.Carts;
using Food.Application.ViewModels.Products;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Cart;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using Food.Definitions.Models.Account;
using Food.Application.ViewModels.Carts;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using JalbeRa.Services;
using JalbeRa.ViewModels;

namespace Food.Application.Services.Implementations
{
    public class CartService : BaseViewModel, ICartService
    {
        private static IApiGateway _api => DependencyService.Get<IApiGateway>();
        private static INetworkService _network => DependencyService.Get<INetworkService>();
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        private static IEventsService _events => DependencyService.Get<IEventsService>();

        /// <summary>
        /// Serialises add, update, remove, load and clear, so two cart calls never interleave their
        /// API requests and counter writes.
        /// </summary>
        private readonly AsyncLock _mutex = new AsyncLock();
        private static IWriteableCartStore _cartStore => DependencyService.Get<IWriteableCartStore>();
        private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
        private static IQuickShopCache _quickShopCache => DependencyService.Get<IQuickShopCache>();
        private static IOffersViewCartService _offersViewCartService => DependencyService.Get<IOffersViewCartService>();

        /// <summary>
        /// True once LoadAsync has run and until ClearCacheAsync resets it. Guards against
        /// refetching the cart.
        /// </summary>
        private bool _isLoaded;

        public CartService()
        {
            // Subscribed once per instance, so any cache invalidation empties the counts and
            // forces the next LoadAsync to refetch.
            _events.OnCacheDataInvalidated += ClearCacheAsync;
        }

        public async Task<(List<ProductViewModel> AddedProducts, List<ProductViewModel> UnavailableProducts)> AddAsync(IEnumerable<ProductViewModel> products)
        {
            using var _ = await _mutex.LockAsync();
            AssertCanEditCart();

            // The products are enumerated twice, once here and once in the Zip below, so both
            // enumerations must yield them in the same order.
            var (totalProducts, totalDifferentProducts, addedProducts) = await _network.RetryIfNeededAsync(async () =>
            {
                return await _api.AddProductToCartAsync(products.Select(p =>
                    new CartEntryModel(p.Sku, p.IncrementalInputModel.Quantity, false, p.OptionsConfigurationId, p.SelectedOption?.Id)));
            });

            _cartStore.TotalProductCount = totalProducts;
            _cartStore.TotalDifferentProductCount = totalDifferentProducts;

            _cartCache.TotalProductCount = totalProducts;
            _cartCache.TotalDifferentProductCount = totalDifferentProducts;

            var productsInCart = new List<ProductViewModel>();
            var sellOutProducts = new List<ProductViewModel>();
            // Zip pairs each product with the server result at the same position and stops at the
            // shorter list. Example: three products and results (4, 2, true), (_, _, false), (5,
            // 1, true) put the first and third in the cart and the second in the sell-out list.
            foreach (var (product, result) in products.Zip(addedProducts, (a, b) => (a, b)))
            {
                var (insertionIndex, finalCount, wasAdded) = result;
                if (wasAdded)
                {
                    product.InsertionIndex = insertionIndex;
                    product.IncrementalInputModel.Quantity = finalCount;
                    // The server's final count replaces the requested quantity, so a count of 0
                    // leaves the product marked as not in the cart.
                    product.IsInCart = product.IncrementalInputModel.Quantity > 0;
                    productsInCart.Add(product);
                }
                else
                {
                    sellOutProducts.Add(product);
                }
            }
            
            _events.UpdateCart();

            return (productsInCart, sellOutProducts);
        }

        public async Task UpdateAsync(ProductViewModel product)
        {
            using var _ = await _mutex.LockAsync();
            AssertCanEditCart();

            var (totalProducts, totalDifferentProducts, productCount) = await _network.RetryIfNeededAsync(async () =>
            {
                // A product can only be updated after AddAsync or UpdateCartProductCount has given
                // it an insertion index.
                return await _api.UpdateCartEntryAsync(product.InsertionIndex ??
                                                       throw new InvalidOperationException(
                                                           "Product without insertion index cannot be updated"),
                    new CartEntryModel(product.Sku, product.IncrementalInputModel.Quantity, false, product.OptionsConfigurationId, product.SelectedOption?.Id));
            });

            _cartStore.TotalProductCount = totalProducts;
            _cartStore.TotalDifferentProductCount = totalDifferentProducts;
            // The quantity returned by the server wins over the one sent. For example, 0 clears
            // IsInCart.
            product.IncrementalInputModel.Quantity = productCount;
            product.IsInCart = product.IncrementalInputModel.Quantity > 0;

            _cartCache.TotalProductCount = _cartStore.TotalProductCount;
            _cartCache.TotalDifferentProductCount = _cartStore.TotalDifferentProductCount;
            _events.UpdateCart();
            // Updating a quantity also marks cached product lists for reload.
            ReloadProducts();
        }

        public async Task RemoveAsync(ProductViewModel product)
        {
            using var _ = await _mutex.LockAsync();
            AssertCanEditCart();

            var (totalProducts, totalDifferentProducts) = await _network.RetryIfNeededAsync(async () =>
                await _api.RemoveProductFromCartAsync(product.InsertionIndex ??
                                                      throw new InvalidOperationException(
                                                          "Product without insertion index cannot be removed")));

            _cartStore.TotalProductCount = totalProducts;
            _cartStore.TotalDifferentProductCount = totalDifferentProducts;
            product.IsInCart = false;
            // Clearing the index means a later UpdateAsync or RemoveAsync on this same view model
            // throws until it is added again.
            product.InsertionIndex = null;

            _cartCache.TotalProductCount = _cartStore.TotalProductCount;
            _cartCache.TotalDifferentProductCount = _cartStore.TotalDifferentProductCount;
            _events.UpdateCart();
        }

        public ProductViewModel GetProduct(string sku)
        {
            if (_cartCache.QuickShopProducts == null)
            {
                return null;
            }
            
            // Returns the first quick-shop product with a matching SKU, or null when there is
            // none.
            return _cartCache.QuickShopProducts.Where(p => p.Sku == sku).FirstOrDefault();
        }

        private void AssertCanEditCart()
        {
            // Throws MustLogInException unless IsConnected accepts the user's authentication
            // status. The status is null when no user is cached.
            if (!(_userCache.User?.AuthenticationStatus).IsConnected())
            {
                throw new MustLogInException();
            }
        }

        public void UpdateCartProductCount(string sku, int count, int? insertionIndex)
        {
            var product = GetProduct(sku);
            if (product != null)
            {
                // The product is removed and re-added, so it moves to the end of the list.
                // IsInCart follows whether an insertion index was given, not the count.
                _cartCache.QuickShopProducts.Remove(product);
                product.IncrementalInputModel.Quantity = count;
                product.InsertionIndex = insertionIndex;
                product.IsInCart  = insertionIndex != null;
                _cartCache.QuickShopProducts.Add(product);
            }

            // The same SKU is patched separately in the offers view products, so both lists show
            // the new count.
            var offersViewCarouselProduct = _offersViewCartService.GetProduct(sku);
            if (offersViewCarouselProduct != null)
            {
                _cartCache.OffersViewProducts.Remove(offersViewCarouselProduct);
                offersViewCarouselProduct.IncrementalInputModel.Quantity = count;
                offersViewCarouselProduct.InsertionIndex = insertionIndex;
                offersViewCarouselProduct.IsInCart = insertionIndex != null;
                _cartCache.OffersViewProducts.Add(offersViewCarouselProduct);
            }

            _events.UpdateCart();
        }

        public void UpdateTotalProductCount(int newCount)
        {
            // Force a product update in the cache if the value has changed.
            if (_cartCache.TotalProductCount != newCount)
            {
                _cartCache.IsForceReload = true;
                _quickShopCache.SetForceReload(true);
            }
            _cartStore.TotalProductCount = newCount;
            _cartCache.TotalProductCount = newCount;
            _events.UpdateCart();
        }

        public async Task LoadAsync(bool forceReload = false)
        {
            // Checked before taking the lock so a loaded cart or a signed-out user returns without
            // waiting. It is checked again inside because another caller may have loaded while
            // this one waited.
            if (!forceReload && _isLoaded)
            {
                return;
            }

            if (!(_userCache.User?.AuthenticationStatus).IsConnected())
            {
                return;
            }

            using var _ = await _mutex.LockAsync();
            if ((forceReload || !_isLoaded)
                && (_userCache.User?.AuthenticationStatus).IsConnected())
            {
                try
                {
                    var cart = await _network.RetryIfNeededAsync(async () => await _api.GetCartAsync());

                    _cartStore.TotalProductCount = cart.TotalProducts;
                    _cartStore.TotalDifferentProductCount = cart.TotalDifferentProducts;
                    _cartStore.DeliveryServiceInfo = cart.DeliveryInfo != null ? new DeliveryInfoViewModel(cart.DeliveryInfo) : null;

                    _cartCache.TotalProductCount = cart.TotalProducts;
                    _cartCache.TotalDifferentProductCount = cart.TotalDifferentProducts;
                    _cartCache.DeliveryServiceInfo = cart.DeliveryInfo != null ? new DeliveryInfoViewModel(cart.DeliveryInfo) : null;
                    _cartCache.ContextStoreId = cart.ContextStoreId;
                    
                    _cartStore.WasCartCreated = true;
                    _cartCache.WasCartCreated = true;
                }
                catch (CartException)
                {
                    _cartStore.TotalProductCount = 0;
                    _cartStore.TotalDifferentProductCount = 0;
                    _cartStore.DeliveryServiceInfo = null;
                    _cartCache.TotalProductCount = 0;
                    _cartCache.TotalDifferentProductCount = 0;
                    _cartCache.DeliveryServiceInfo = null;

                    _cartStore.WasCartCreated = false;
                    _cartCache.WasCartCreated = false;
                    _cartCache.ContextStoreId = _userCache.ContextStoreId!.Value;
                }
            }

            // Set after the locked block whether or not the branch ran or hit CartException, so
            // later calls without forceReload return early.
            _isLoaded = true;
            ReloadProducts();
        }

        public async Task ClearCacheAsync()
        {
            using var _ = await _mutex.LockAsync();

            // Counts, delivery info and quick-shop products are emptied, but WasCartCreated and
            // ContextStoreId are left as they are.
            _cartStore.TotalProductCount = 0;
            _cartStore.TotalDifferentProductCount = 0;
            _cartStore.DeliveryServiceInfo = null;

            _cartCache.TotalProductCount = 0;
            _cartCache.TotalDifferentProductCount = 0;
            _cartCache.DeliveryServiceInfo = null;

            _cartCache.QuickShopProducts = new List<ProductViewModel>();
            
            _isLoaded = false;
        }

        public DeliveryInfoViewModel GetDeliveryInfo()
        {
            // Reads the store, which LoadAsync fills alongside the cache.
            return _cartStore.DeliveryServiceInfo;
        }
        
        public void ReloadProducts()
        {
            // Flags the cart cache for reload and empties the quick-shop product list so they are
            // rebuilt on next use.
            _cartCache.IsForceReload = true;
            _quickShopCache.ClearProducts();
        }
    }
}
