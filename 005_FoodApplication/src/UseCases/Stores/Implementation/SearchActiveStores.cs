/*
 * Streams the stores that the store service's search returns for the input, in the order returned,
 * leaving out inactive ones; the whole search completes before the first store is yielded.
 */
namespace Food.Application.UseCases.Stores.Implementation
{
    public class SearchActiveStores : ISearchActiveStores
    {
        private static IStoresService _storesService =>
            DependencyService.Get<IStoresService>();

        public async IAsyncEnumerable<StoreModel> ExecuteAsync(string searchInput)
        {
            List<StoreModel> filteredStores = await _storesService.SearchStoresAsync(searchInput);

            foreach (var store in filteredStores)
            {
                if (!store.Active)
                    continue;

                yield return store;
            }
        }
    }
}
