/*
 * Async contract taking one ProductViewModel and a required cancellation token and completing
 * without a result.
 */
using Food.Application.ViewModels.Products;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Favourites;

public interface IToggleProductInFavourites
{
    Task ExecuteAsync(ProductViewModel product, CancellationToken cancellationToken);
}
