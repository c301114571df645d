/*
 * Stores and returns product variant lists keyed by both a SKU and a variant id.
 */
using Food.Definitions.Models.Products;

namespace Food.Application.Caches;

public interface IProductCache
{
    IReadOnlyList<ProductModel> GetVariants(string sku, string variantId);

    void SetVariants(string sku, string variantId, IReadOnlyList<ProductModel> variants);
}
