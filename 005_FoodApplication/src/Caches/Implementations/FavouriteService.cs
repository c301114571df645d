/*
 * Hands out one shared Ref<bool> per SKU, so all callers asking about the same SKU hold the same
 * favourite flag while it is alive. SetIsInFavouritesAsync updates that shared flag. The map holds
 * weak references, so a Ref lives only while some caller still holds it, and a collected one is
 * replaced on the next request. All three operations run under one async lock, and the map is
 * emptied when cache data is invalidated.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Food.Application.Services;
using Food.Definitions.Models.Products;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.Helpers;
using JalbeRa.ViewModels;

namespace Food.Application.Caches.Implementations;

public class FavouriteService : IFavouriteService
{
    private static IEventsService _events => DependencyService.Get<IEventsService>();

    private static IOffersViewCartService _offersViewCartService => DependencyService.Get<IOffersViewCartService>();

    private readonly AsyncLock _lock = new(1);

    private readonly Dictionary<string, WeakReference<Ref<bool>>> _favouriteStateBySku = new();

    public FavouriteService()
    {
        _events.OnCacheDataInvalidated += ClearCacheAsync;
    }

    public async Task<Ref<bool>> GetIsInFavouritesAsync(ProductModel product)
    {
        using IDisposable _ = await _lock.LockAsync();

        Ref<bool> result;
        if (_favouriteStateBySku.TryGetValue(product.Sku, out WeakReference<Ref<bool>>? reference))
        {
            if (reference.TryGetTarget(out Ref<bool>? @ref))
            {
                // The existing Ref is overwritten with the product's current flag, which also
                // changes it for every other holder.
                @ref.Value = product.IsInFavourites;
                result = @ref;
            }
            else
            {
                result = new Ref<bool>(product.IsInFavourites);
                reference.SetTarget(result);
            }
        }
        else
        {
            result = new Ref<bool>(product.IsInFavourites);
            _favouriteStateBySku.TryAdd(product.Sku, new WeakReference<Ref<bool>>(result));
        }

        return result;
    }

    public async Task SetIsInFavouritesAsync(string sku, bool value)
    {
        using IDisposable _ = await _lock.LockAsync();

        // The flag is left alone if the SKU has no Ref or its Ref was collected; products are
        // reloaded either way.
        if (_favouriteStateBySku.TryGetValue(sku, out WeakReference<Ref<bool>>? reference))
        {
            if (reference.TryGetTarget(out Ref<bool>? @ref))
            {
                @ref.Value = value;
            }
        }

        _offersViewCartService.ReloadProducts();
    }

    public async Task ClearCacheAsync()
    {
        using IDisposable _ = await _lock.LockAsync();

        _favouriteStateBySku.Clear();
    }
}
