/*
 * Deactivates a card through the API gateway, retried by the network service with a limit of 5. It
 * then updates the cached user from the membership the server returns and signals that cached data
 * is stale. It returns true when no cards remain.
 */
using System.Linq;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Services;
using JalbeRa.Services;

namespace Food.Application.UseCases.Account.Implementations;

public class DeactivateDortevikCard : IDeactivateDortevikCard
{
    static IApiGateway _apiGateway       => DependencyService.Get<IApiGateway>();
    static IEventsService _eventsService => DependencyService.Get<IEventsService>();
    static INetworkService _networkService => DependencyService.Get<INetworkService>();
    static IUserCache _userCache         => DependencyService.Get<IUserCache>();
    static IAppContext _appContext       => DependencyService.Get<IAppContext>();

    public async Task<bool> ExecuteAsync(string cardNumber, bool wasStolen)
    {
        var resultingMembership = await _networkService.RetryIfNeededAsync(() => _apiGateway.DeactivateCardAsync(cardNumber, wasStolen), 5u);

        // With no cards left, the cached user is replaced by a non-member version before the
        // update below runs on _userCache.User.
        if (!resultingMembership.Cards.Any())
            await _userCache.CacheUserAsync(ViewModels.User.UserViewModel.NotMember(_userCache.User), AuthenticationType.Normal);

        // Reloads the product finder only in this app context.
        if (_appContext.IsBranoZoOrSyveLin)
            await _userCache.LoadProductFinderAsync();

        await _userCache.User.UpdateAsync(resultingMembership);

        // Runs last, after the cache is updated.
        await _eventsService.CacheDataInvalidated();

        return !resultingMembership.Cards.Any();
    }
}
