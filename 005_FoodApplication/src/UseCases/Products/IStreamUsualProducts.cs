/*
 * Async contract returning a complete ProductViewModel list at once through a Task rather than an
 * async enumerable; refreshForceReload is required.
 */
using Food.Application.ViewModels.Products;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products;

public interface IStreamUsualProducts
{
    Task<List<ProductViewModel>> ExecuteAsync(bool refreshForceReload, CancellationToken cancellationToken = default);
}
