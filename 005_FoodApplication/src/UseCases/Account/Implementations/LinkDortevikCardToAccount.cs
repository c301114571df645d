/*
 * Links a DORTEVIK loyalty card to the signed-in account and then refreshes local user state, all
 * inside a thread-pool task. An optional API call, made through the network service's retry
 * wrapper, returns the updated membership. Then the cache-invalidation event fires, the cached
 * user is marked as connected via DORTEVIK, and membership details are reloaded from that result.
 * Last, the tracking user segment is set. When callApi is false only the local steps run, and
 * membership details load with null.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Account;
using Food.Definitions.Models.Cards;
using Food.Services.Events;
using JalbeRa.Services;
using JalbeRa.Definitions.Services;
using Microsoft.Maui.Controls;


namespace Food.Application.UseCases.Account.Implementations;


/// <summary>
/// Defines the <see cref="LinkDortevikCardToAccount" />
/// </summary>
public class LinkDortevikCardToAccount : ILinkDortevikCardToAccount
{
    /// <summary>
    /// Each access resolves the service afresh from DependencyService rather than keeping it in a
    /// field.
    /// </summary>
    private static INetworkService _network => DependencyService.Get<INetworkService>();

    private static Definitions.Gateways.IApiGateway _api => DependencyService.Get<Definitions.Gateways.IApiGateway>();

    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    private static IEventsService _events => DependencyService.Get<IEventsService>();

    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    /// <inheritdoc/>
    public Task ExecuteAsync(string cardNumber, string postalCode, int birthYear, CardAddressModel address, bool consentToCommunications, bool callApi = true)
    {
        return Task.Run(async () =>
        {
            Definitions.Models.Account.MembershipModel? updatedMembership = null;
            if (callApi)
            {
                updatedMembership = await _network.RetryIfNeededAsync(async () =>
                {
                    return await _api.LinkDortevikCardAsync(cardNumber, postalCode, birthYear, address, consentToCommunications);
                });
            }

            // Notify data has changed
            await _events.CacheDataInvalidated();

            // Client is now connected via DORTEVIK
            _userCache.User.AuthenticationStatus = Definitions.Enums.AuthenticationStatus.ConnectedViaDortevik;
            await _userCache.LoadMembershipDetailsAsync(updatedMembership);
            _trackingService.SetUserSegmentFidelity();
        });
    }
}
