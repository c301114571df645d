/*
 * Async contract returning a List of CheckableProductViewModel; callers must pass isRefresh, while
 * the token is optional.
 */
using Food.Application.ViewModels.Favourites;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Favourites;

public interface IGetAllFavourites
{
    Task<List<CheckableProductViewModel>> ExecuteAsync(bool isRefresh, CancellationToken cancellationToken = default);
}
