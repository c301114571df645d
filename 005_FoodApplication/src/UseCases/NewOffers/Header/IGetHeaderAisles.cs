/*
 * Async contract returning a read-only collection, not a list, of AisleViewModel items, so callers
 * get a count but no indexer; token required.
 */
using Food.Application.ViewModels.Aisles;
using Food.Application.ViewModels.Offers.Header;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.NewOffers.Header;

public interface IGetHeaderAisles
{
    Task<IReadOnlyCollection<AisleViewModel>> ExecuteAsync(CancellationToken cancellationToken);
}
