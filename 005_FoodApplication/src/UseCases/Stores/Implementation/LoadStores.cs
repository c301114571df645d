/*
 * Asks the store service for the store that the user's StoreId names and discards the returned
 * value, so any effect lies in the service; a null StoreId requests nothing.
 */
namespace Food.Application.UseCases.Stores.Implementation;

public class LoadStores : ILoadStores
{
    private static IUserCache _userCache =>
        DependencyService.Get<IUserCache>();
    private static IStoresService _storesService =>
        DependencyService.Get<IStoresService>();

    public async Task ExecuteAsync(CancellationToken cancellationToken = default)
    {
        if (_userCache.User.StoreId is not null)
        {
            await _storesService.GetStoreAsync(_userCache.User.StoreId.Value);
        }
    }
}
