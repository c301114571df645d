/*
 * Keeps product variant lists in memory, keyed by the pair of SKU and optional variant id, and
 * drops them all when cache data is invalidated.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using Food.Application.Services;
using Food.Definitions.Models.Products;
using Food.Services.Events;
using Microsoft.Maui.Controls;

namespace Food.Application.Caches.Implementations;

public class ProductCache : IProductCache
{
    private static IEventsService _events => DependencyService.Get<IEventsService>();

    // (sku, variantId) -> variants
    private readonly Dictionary<(string Sku, string? VariantId), IReadOnlyList<ProductModel>>
        _productVariants = new();

    public ProductCache()
    {
        _events.OnCacheDataInvalidated += ClearCache;
    }

    public IReadOnlyList<ProductModel>? GetVariants(string sku, string? variantId)
    {
        // The key is a tuple, so ("A", null) and ("A", "1") are separate entries; a missing pair
        // gives null, not an exception.
        return _productVariants.TryGetValue((sku, variantId), out IReadOnlyList<ProductModel>? result)
            ? result
            : null;
    }

    public void SetVariants(string sku, string? variantId, IReadOnlyList<ProductModel> variants)
    {
        // A null list is ignored, which leaves any earlier entry for that key in place.
        if (variants is null)
        {
            return;
        }

        _productVariants[(sku, variantId)] = variants;
    }

    private Task ClearCache()
    {
        _productVariants.Clear();
        return Task.CompletedTask;
    }
}
