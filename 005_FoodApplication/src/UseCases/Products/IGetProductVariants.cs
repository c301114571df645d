/*
 * Async contract taking one ProductViewModel and returning a List of ProductViewModel; it cannot
 * be cancelled.
 */
using Food.Application.ViewModels.Products;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products;

public interface IGetProductVariants
{
    Task<List<ProductViewModel>> ExecuteAsync(ProductViewModel product);
}
