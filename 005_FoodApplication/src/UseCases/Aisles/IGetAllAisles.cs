/*
 * Async contract returning a read-only list of AisleTreeViewModel entries; its only input is an
 * optional cancellation token.
 */
using Food.Application.ViewModels.Aisles;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Aisles;

public interface IGetAllAisles
{
    Task<IReadOnlyList<AisleTreeViewModel>> ExecuteAsync(CancellationToken cancellationToken = default);
}
