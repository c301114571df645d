/*
 * Keeps the shared cart cache in step with the offers view and quick shop lists, and raises the
 * cart-updated event after each change. LoadAsync fills the cart totals, delivery info and context
 * store from the API when a reload is forced for a connected user, and zeroes them when the API
 * signals a CartException. Per-product edits rewrite the matching entries in both product lists.
 * Invalidation events clear the cache through the handler wired up in the constructor.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;
using Food.Application.Caches;
using Food.Application.ViewModels.Carts;
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Products;
using Food.Application.ViewModels.User;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using Food.Services.Events;
using JalbeRa.Definitions;
using JalbeRa.Definitions.Services;
using JalbeRa.Services;

namespace Food.Application.Services.Implementations;

public class OffersViewCartService : IOffersViewCartService
{
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IEventsService _events => DependencyService.Get<IEventsService>();
    private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    private static IQuickShopCache _quickShopCache => DependencyService.Get<IQuickShopCache>();
    private static ICartService _cartService => DependencyService.Get<ICartService>();
    private static IStoresService _storesService => DependencyService.Get<IStoresService>();
    private static IExceptionHandlingService _exceptionHandlingService => DependencyService.Get<IExceptionHandlingService>();
    
    /// <summary>
    /// Each instance adds its own handler, so ClearCacheAsync runs once for every constructed
    /// instance when the cache is invalidated.
    /// </summary>
    public OffersViewCartService()
    {
        _events.OnCacheDataInvalidated += ClearCacheAsync;
    }
    
    /// <summary>
    /// A null insertionIndex marks the product as out of the cart: index 3 gives IsInCart true,
    /// null gives false, and the same count and index go to both lists.
    /// </summary>
    public void UpdateCartProductCount(string sku, int count, int? insertionIndex)
    {
        var offersViewProduct = GetProduct(sku);
        if (offersViewProduct != null)
        {
            // Each product is removed before it is changed and added back afterwards, so its list
            // sees a removal and an addition for the same item.
            _cartCache.OffersViewProducts.Remove(offersViewProduct);
            offersViewProduct.IncrementalInputModel.Quantity = count;
            offersViewProduct.InsertionIndex = insertionIndex;
            offersViewProduct.IsInCart = insertionIndex.HasValue;
            _cartCache.OffersViewProducts.Add(offersViewProduct);
        }

        // The quick shop lookup is separate, so a SKU found in only one list is still updated
        // there.
        var quickShopProduct = _cartService.GetProduct(sku);
        if (quickShopProduct != null)
        {
            _cartCache.QuickShopProducts.Remove(quickShopProduct);
            quickShopProduct.IncrementalInputModel.Quantity = count;
            quickShopProduct.InsertionIndex = insertionIndex;
            quickShopProduct.IsInCart = insertionIndex.HasValue;
            _cartCache.QuickShopProducts.Add(quickShopProduct);
        }
        
        _events.UpdateCart();
    }

    /// <summary>
    /// Besides storing the count, this flags a forced reload and empties the quick shop products.
    /// </summary>
    public void UpdateTotalProductCount(int newCount)
    {
        _cartCache.TotalProductCount = newCount;
        _events.UpdateCart();
        ReloadProducts();
    }

    /// <summary>
    /// Gives null when the list is null or has no match, and the first match when a SKU appears
    /// more than once.
    /// </summary>
    public OffersViewProductCarouselViewModel.OffersViewProductViewModel? GetProduct(string sku) => _cartCache.OffersViewProducts?.Where(p => p.Sku == sku).FirstOrDefault();

    public async Task LoadAsync(bool forceReload = default)
    {
        // Without a forced reload or a connected user, no request is made and only the cart event
        // is raised.
        if (forceReload && _userCache.User?.AuthenticationStatus.IsConnected() == true)
            try
            {
                var cart = await _network.RetryIfNeededAsync(async () => await _api.GetCartAsync());

                var deliveryInfo = cart.DeliveryInfo != null 
                    ? new DeliveryInfoViewModel(cart.DeliveryInfo)
                    : new DeliveryInfoViewModel();
                
                _cartCache.TotalProductCount = cart.TotalProducts;
                _cartCache.TotalDifferentProductCount = cart.TotalDifferentProducts;
                _cartCache.DeliveryServiceInfo = deliveryInfo;
                _cartCache.ContextStoreId = cart.ContextStoreId;
                // Set only on success, so the CartException branch leaves IsForceReload as it was.
                _cartCache.IsForceReload = true;
                _cartCache.WasCartCreated = true;
                
                // The store switch runs after the cache already holds the new context store id.
                await _exceptionHandlingService.HandleAsync(async () =>
                {
                    await _storesService.SetContextStoreAsync(cart.ContextStoreId);
                });
            }
            catch (CartException)
            {
                _cartCache.TotalProductCount = 0;
                _cartCache.TotalDifferentProductCount = 0;
                _cartCache.DeliveryServiceInfo = new DeliveryInfoViewModel();
                _cartCache.ContextStoreId = _userCache.ContextStoreId!.Value;
                _cartCache.WasCartCreated = false;
            }
        
        _events.UpdateCart();
    }

    /// <summary>
    /// Contains no await, so all of its work finishes before the returned task is handed back.
    /// </summary>
    public async Task ClearCacheAsync()
    {
        _cartCache.TotalProductCount = 0;
        _cartCache.TotalDifferentProductCount = 0;
        // After this, GetDeliveryInfo returns null until LoadAsync sets a new value.
        _cartCache.DeliveryServiceInfo = null!;
        _cartCache.OffersViewProducts = new();
        _quickShopCache.ClearProducts();
    }
    
    public DeliveryInfoViewModel? GetDeliveryInfo() => _cartCache.DeliveryServiceInfo;

    public void ReloadProducts()
    {
        _cartCache.IsForceReload = true;
        _quickShopCache.ClearProducts();
    }
}
