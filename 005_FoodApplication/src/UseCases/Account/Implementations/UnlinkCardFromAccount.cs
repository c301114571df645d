/*
 * Unlinks the card on a background thread, then rewrites the cached user as a non-member. It
 * reloads product finder data for some app contexts and finally raises a cache-invalidated event.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.User;
using Food.Definitions.Gateways;
using JalbeRa.Services;

namespace Food.Application.UseCases.Account.Implementations;

public class UnlinkCardFromAccount : IUnlinkCardFromAccount
{
    static IApiGateway _api => DependencyService.Get<IApiGateway>();
    static INetworkService _network => DependencyService.Get<INetworkService>();
    static IUserCache _userCache => DependencyService.Get<IUserCache>();
    static Food.Services.Events.IEventsService _events => DependencyService.Get<Food.Services.Events.IEventsService>();
    static IAppContext _appContext => DependencyService.Get<IAppContext>();

    public async Task ExecuteAsync()
    {
        await Task.Run(async () =>
        {
            await _network.RetryIfNeededAsync(async () =>
            {
                await _api.UnlinkCardAsync();
            }, 5);

            // Runs only after the unlink call succeeds. A failure that escapes the retry leaves
            // the cached user untouched.
            await _userCache.CacheUserAsync(UserViewModel.NotMember(_userCache.User));
            if (_appContext.IsBranoZoOrSyveLin)
                await _userCache.LoadProductFinderAsync();

            // Fires last, after the cache has been rewritten and reloaded.
            await _events.CacheDataInvalidated();
        });
    }
}
