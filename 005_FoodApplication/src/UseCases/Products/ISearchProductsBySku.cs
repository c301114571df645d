/*
 * Async contract taking any enumerable of SKU strings and returning a ProductViewModel list;
 * allowVariantButton defaults to false, as in the barcode lookup.
 */
using Food.Application.ViewModels.Products;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products;

public interface ISearchProductsBySku
{
    Task<List<ProductViewModel>> ExecuteAsync(IEnumerable<string> sku, bool allowVariantButton = false, CancellationToken cancellationToken = default);
}
