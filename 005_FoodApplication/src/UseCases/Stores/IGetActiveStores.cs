/*
 * Streams StoreModel items through an IAsyncEnumerable alias; it takes no input, not even a
 * cancellation token.
 */
using Food.Definitions.Models.Stores;
using IAsyncEnumerableStoreModel = System.Collections.Generic.IAsyncEnumerable<Food.Definitions.Models.Stores.StoreModel>;

namespace Food.Application.UseCases.Stores;
public interface IGetActiveStores
{
    IAsyncEnumerableStoreModel ExecuteAsync();
}
