/*
 * Streams CollapsibleAisleGroupViewModel items as an IAsyncEnumerable through a using alias, so
 * callers read the groups with await foreach and can stop early.
 */
using IAsyncEnumerableFavourites = System.Collections.Generic.IAsyncEnumerable<Food.Application.ViewModels.Favourites.CollapsibleAisleGroupViewModel>;
using System.Threading;

namespace Food.Application.UseCases.Favourites;
public interface IGetGroupedFavourites
{
    IAsyncEnumerableFavourites ExecuteAsync(CancellationToken cancellationToken = default);
}
