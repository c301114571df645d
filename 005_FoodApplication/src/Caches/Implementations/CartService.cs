/*
 * Keeps the app's view of the shopping cart in step with the server. Add, update and remove each
 * run under one async lock. Each first checks that the user is connected and that a cart exists,
 * then calls the API through the network retry helper. The returned totals go to the writable cart
 * store, and the product view models passed in are updated. A per-SKU registry of product view
 * models lets outside count updates reach the instances the UI already holds. LoadAsync is the
 * code here that sets WasCartCreated, and ClearCacheAsync resets the totals, the registry and the
 * loaded flag.
 */
using System.Collections.Concurrent;
using Food.Application.Stores.Carts;
using Food.Application.ViewModels.Carts;
using Food.Application.ViewModels.Products;
using Food.Definitions.Gateways;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using JalbeRa.Services;
using JalbeRa.ViewModels;

namespace Food.Application.Caches.Implementations
{
    public class CartService : BaseViewModel, ICartService
    {
        /// <summary>
        /// Held by every method that calls the API or resets state; UpdateCartProductCount,
        /// UpdateTotalProductCount, RegisterProduct and ClearProductCounts do not take it.
        /// </summary>
        private readonly AsyncLock _mutex = new(1);
        /// <summary>
        /// These are expression-bodied properties, so each use asks DependencyService again instead
        /// of holding one resolved instance.
        /// </summary>
        private static IApiGateway _api => DependencyService.Get<IApiGateway>();
        private static INetworkService _network => DependencyService.Get<INetworkService>();
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        private static IEventsService _events => DependencyService.Get<IEventsService>();
        private static IWriteableCartStore _cartStore => DependencyService.Get<IWriteableCartStore>();
        /// <summary>
        /// Keyed by SKU. ClearCacheAsync swaps in a new dictionary, so instances registered before
        /// that no longer receive UpdateCartProductCount.
        /// </summary>
        private ConcurrentDictionary<string, ProductViewModel> _products = new();

        private bool _isLoaded = false;

        public CartService()
        {
            // Routes invalidation events to ClearCacheAsync, so the next LoadAsync fetches the
            // cart again instead of returning early.
            _events.OnCacheDataInvalidated += ClearCacheAsync;
        }

        public async Task<(List<ProductViewModel> successes, List<ProductViewModel> failures)> AddAsync(
            IEnumerable<ProductViewModel> products)
        {
            using var _ = await _mutex.LockAsync();
            {
                // Throws MustLogInException or MustCreateCartException before any network call is
                // made.
                AssertCanEditCart();

                var (totalItems, differentTotalItems, updates) = await _network
                    .RetryIfNeededAsync(() => _api.AddProductToCartAsync(products.Select(p => new
                        Definitions.Models.Cart.CartEntryModel(p.Sku, p.IncrementalInputModel.Quantity, false, p.OptionsConfigurationId, p.SelectedOption?.Id))));
                _cartStore.TotalProductCount = totalItems;
                _cartStore.TotalDifferentProductCount = differentTotalItems;
                var successes = new List<ProductViewModel>();
                var failures = new List<ProductViewModel>();
                // Pairs products with server results by position. With 3 products and 2 results,
                // the third product lands in neither list.
                foreach (var (product, (index, quantity, success)) in products.Zip(updates,
                                 (a, b) => (product: a, request: b)))
                {
                    if (success)
                    {
                        // The server's index and quantity replace the local ones. A successful
                        // result with quantity 0 leaves the product marked as not in cart.
                        product.InsertionIndex = index;
                        product.IncrementalInputModel.Quantity = quantity;
                        product.IsInCart = product.IncrementalInputModel.Quantity > 0;
                        successes.Add(product);
                    }
                    else
                    {
                        failures.Add(product);
                    }
                }

                return (successes, failures);
            }
        }

        public async Task UpdateAsync(ProductViewModel product)
        {
            using var _ = await _mutex.LockAsync();
            {
                AssertCanEditCart();

                // The null check on InsertionIndex sits inside the delegate, so its exception
                // comes out of RetryIfNeededAsync after the lock and the assert.
                var (totalItems, differentTotalItems, quantity) = await _network
                    .RetryIfNeededAsync(() => _api.UpdateCartEntryAsync(
                        product.InsertionIndex ?? throw new InvalidOperationException("Product without insertion index cannot be updated"),
                        new Definitions.Models.Cart.CartEntryModel(product.Sku, product.IncrementalInputModel.Quantity, false, product.OptionsConfigurationId, product.SelectedOption?.Id)));
                _cartStore.TotalProductCount = totalItems;
                _cartStore.TotalDifferentProductCount = differentTotalItems;
                // If the server returns 0, IsInCart becomes false but InsertionIndex is kept.
                product.IncrementalInputModel.Quantity = quantity;
                product.IsInCart = product.IncrementalInputModel.Quantity > 0;
            }
        }

        public async Task RemoveAsync(ProductViewModel product)
        {
            using var _ = await _mutex.LockAsync();
            {
                AssertCanEditCart();

                var (totalItems, differentTotalItems) = await _network
                    .RetryIfNeededAsync(() => _api.RemoveProductFromCartAsync(
                        product.InsertionIndex ?? throw new InvalidOperationException("Product without insertion index cannot be removed")));
                _cartStore.TotalProductCount = totalItems;
                _cartStore.TotalDifferentProductCount = differentTotalItems;
                // Clears membership and the index; the quantity on IncrementalInputModel is not
                // reset here.
                product.IsInCart = false;
                product.InsertionIndex = null;
            }
        }

        public void UpdateCartProductCount(string sku, int count, int? insertionIndex)
        {
            // SKUs that were never registered are ignored silently.
            if (!_products.TryGetValue(sku, out var product)) return;
            product.IncrementalInputModel.Quantity = count;
            product.InsertionIndex = insertionIndex;
            // Membership follows the index, not the count: count 0 with index 2 still marks the
            // product as in cart.
            product.IsInCart = insertionIndex != null;
        }

        /// <summary>
        /// Sets only TotalProductCount; TotalDifferentProductCount is left unchanged.
        /// </summary>
        public void UpdateTotalProductCount(int newCount)
            => _cartStore.TotalProductCount = newCount;

        public ProductViewModel RegisterProduct(ProductViewModel product)
        {
            // A null product or null SKU returns null, and nothing is registered.
            if (product?.Sku == null) return null;
            if (_products.TryGetValue(product.Sku, out var old))
            {
                // With an equal price, the first instance wins and the caller gets it back.
                // Callers must use the returned object, not their argument. A changed price
                // replaces the entry.
                if (old.EffectiveProductPrice == product.EffectiveProductPrice)
                {
                    return old;
                }
            }

            _products[product.Sku] = product;
            return product;
        }

        public void ClearProductCounts()
        {
            // Resets only registered products; the store totals are left alone.
            foreach (var p in _products.Values.Where(p => p.IsInCart))
            {
                p.IsInCart = false;
                p.InsertionIndex = null;
                p.IncrementalInputModel.Quantity = 0;
            }
        }

        public async Task LoadAsync(bool forceReload = false)
        {
            if (!forceReload && _isLoaded) return;
            // Checked before waiting on the lock. The check is repeated inside because another
            // caller may have loaded the cart, or the user state may have changed, in the
            // meantime.
            if (!(_userCache.User?.AuthenticationStatus).IsConnected() || _userCache.User?.StoreLoyalty == Definitions.Enums.LoyaltyProgramEnum.Claimed) return;

            using var _ = await _mutex.LockAsync();
            {
                if (!forceReload && _isLoaded) return;
                if (!(_userCache.User?.AuthenticationStatus).IsConnected() || _userCache.User?.StoreLoyalty == Definitions.Enums.LoyaltyProgramEnum.Claimed) return;

                try
                {
                    // The fourth element of the cart response is discarded.
                    var (totalItems, differentTotalItems, deliveryInfo, _) = await _network.RetryIfNeededAsync(async () =>
                        await _api.GetCartAsync());
                    _cartStore.TotalProductCount = totalItems;
                    _cartStore.TotalDifferentProductCount = differentTotalItems;
                    _cartStore.DeliveryServiceInfo =
                        deliveryInfo != null ? new DeliveryInfoViewModel(deliveryInfo) : null;
                    _cartStore.WasCartCreated = true;
                }
                catch (Definitions.Exceptions.CartException)
                {
                    _cartStore.TotalProductCount = 0;
                    _cartStore.TotalDifferentProductCount = 0;
                    _cartStore.DeliveryServiceInfo = null;
                    _cartStore.WasCartCreated = false;
                }

                // Reached after success or a CartException, so both outcomes are cached until
                // forceReload or ClearCacheAsync.
                _isLoaded = true;
            }
        }

        public async Task ClearCacheAsync()
        {
            using var _ = await _mutex.LockAsync();
            {
                // WasCartCreated is not reset here.
                _cartStore.TotalProductCount = 0;
                _cartStore.TotalDifferentProductCount = 0;
                _cartStore.DeliveryServiceInfo = null;
                _products = new ConcurrentDictionary<string, ProductViewModel>();
                _isLoaded = false;
            }
        }

        public DeliveryInfoViewModel GetDeliveryInfo()
        {
            return _cartStore?.DeliveryServiceInfo;
        }

        private void AssertCanEditCart()
        {
            // Login is checked before cart creation, so a signed-out user always gets
            // MustLogInException.
            if(!(_userCache.User?.AuthenticationStatus).IsConnected())
            {
                throw new Definitions.Exceptions.MustLogInException();
            }

            if(!_cartStore.WasCartCreated)
            {
                throw new Definitions.Exceptions.MustCreateCartException();
            }
        }
    }
}
