using Food.Application.Caches;
using Food.Definitions.Enums;

namespace Food.Application.Services.Implementations;

public class UserCacheService : IUserCacheService
{
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static IExceptionHandlingService _exceptionService => DependencyService.Get<IExceptionHandlingService>();
    private static INetworkService _networkService => DependencyService.Get<INetworkService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IStoresService _storesService => DependencyService.Get<IStoresService>();

    public async Task<(UserViewModel details, MinimalStoreModel preferredStore)> GetAccountUserDetailsAsync()
    {
        if (_userCache.User == null)
        {
            // Details are written into the cached user, so a user must exist first.
            throw new NullReferenceException("No user found when UserCacheService");
        }

        AccountUserDetailsModel details = default;
        long? contextStoreId = default;
        LoyaltyProgramEnum storeLoyalty = default;
        // On failure details and contextStore stay default, so the cached names, email and context
        // store are kept and the returned view model is null.
        await _exceptionService.HandleAsync(
            () => _networkService.RetryIfNeededAsync(async () =>
            {
                (details, contextStoreId, storeLoyalty) = await _api.GetAccountUserDetailsAsync();
            }));
        // The account gives its store by id; the store list gives the rest.
        MinimalStoreModel contextStore = contextStoreId != null ? new MinimalStoreModel(await _storesService.GetStoreAsync(contextStoreId.Value)) : null;

        // Update user cache with latest values.
        if (details != null)
        {
            _userCache.User.FirstName = details.FirstName;
            _userCache.User.LastName = details.LastName;
            _userCache.User.Email = details.Email;
            _userCache.User.ContextStore = contextStore;
        }
        // Built from the locally cached store list, not from the API response.
        _userCache.User.PreferredStore = _userCache?.PreferredStoreId != null ? new MinimalStoreModel(await _storesService.GetStoreAsync(_userCache.PreferredStoreId.Value)) : null;

        // return both my account and context store.
        return (details != null ? new UserViewModel(details, storeLoyalty) : null, contextStore);
    }
}
