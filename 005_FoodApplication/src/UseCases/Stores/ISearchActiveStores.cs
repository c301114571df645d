/*
 * Streams StoreModel items for a search input string through an IAsyncEnumerable alias, without a
 * cancellation token.
 */
using Food.Definitions.Models.Stores;
using IAsyncEnumerableStoreModel = System.Collections.Generic.IAsyncEnumerable<Food.Definitions.Models.Stores.StoreModel>;

namespace Food.Application.UseCases.Stores;
public interface ISearchActiveStores
{
    IAsyncEnumerableStoreModel ExecuteAsync(string searchInput);
}
