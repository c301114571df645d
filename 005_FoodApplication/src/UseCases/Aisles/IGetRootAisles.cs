/*
 * Async contract returning a read-only list of AisleViewModel items, not the tree view models that
 * IGetAllAisles returns.
 */
using Food.Application.ViewModels.Aisles;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Aisles;

public interface IGetRootAisles
{
    Task<IReadOnlyList<AisleViewModel>> ExecuteAsync(CancellationToken cancellationToken = default);
}
