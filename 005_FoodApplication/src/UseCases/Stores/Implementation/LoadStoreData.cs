/*
 * Builds a shelf item for the user's preferred store. It reuses the cached store view model when
 * its id matches and otherwise fetches the store by id and wraps it.
 */
namespace Food.Application.UseCases.Stores.Implementation;

public class LoadStoreData : ILoadStoreData
{
    private static IUserCache _userCache =>
        DependencyService.Get<IUserCache>();
    private static IStoresService _storesService =>
        DependencyService.Get<IStoresService>();

    public async Task<StoreShelftItemViewModel> ExecuteAsync(StoreViewModel cachedStore)
    {
        StoreShelftItemViewModel storeViewModel = new StoreShelftItemViewModel();

        // A null cachedStore has a null id that differs from the preferred store's id, so it falls
        // through to the fetch.
        if (cachedStore?.Id != _userCache.User.PreferredStore.Id)
        {
            var storeData = await _storesService.GetStoreAsync(_userCache.User.PreferredStore.Id);
            storeViewModel.Store = new StoreViewModel(storeData);
        }
        else
        {
            storeViewModel.Store = cachedStore;
        }

        return storeViewModel;
    }
}
