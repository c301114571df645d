/*
 * Streams the active stores from the store service's id-keyed dictionary and skips inactive ones;
 * the whole dictionary is fetched before the first store is yielded.
 */
namespace Food.Application.UseCases.Stores.Implementation
{
    public class GetActiveStores : IGetActiveStores
    {
        private static IStoresService _storesService =>
            DependencyService.Get<IStoresService>();

        public async IAsyncEnumerable<StoreModel> ExecuteAsync()
        {
            IReadOnlyDictionary<long, StoreModel> stores = await _storesService.GetStoresAsync();

            foreach (var store in stores)
            {
                if (!store.Value.Active)
                    continue;

                yield return store.Value;
            }
        }
    }
}
