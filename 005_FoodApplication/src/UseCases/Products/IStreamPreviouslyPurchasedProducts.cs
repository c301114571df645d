/*
 * Async contract returning a product list and an anyProduct flag in one tuple through a Task;
 * refreshForceReload, loadMore and pageIndex are all required.
 */
using Food.Application.ViewModels.Products;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products;

public interface IStreamPreviouslyPurchasedProducts
{
    Task<(List<ProductViewModel> products, bool anyProduct)> ExecuteAsync(bool refreshForceReload, bool loadMore, int pageIndex, CancellationToken cancellationToken = default);
}
