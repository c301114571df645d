/*
 * Caches product variant lists keyed by a SKU and an optional variant id, through GetVariants and
 * SetVariants.
 */
using System.Collections.Generic;
using Food.Definitions.Models.Products;

namespace Food.Application.Caches;

public interface IProductCache
{
    IReadOnlyList<ProductModel>? GetVariants(string sku, string? variantId);
    void SetVariants(string sku, string? variantId, IReadOnlyList<ProductModel> variants);
}
