using Food.Application.Caches;
using Food.Application.Services;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Cards;
using Food.Services.Events;
using JalbeRa.Services;
using JalbeRa.Definitions.Services;

using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Account.Implementations;

/// <summary>
/// Defines the <see cref="LinkLegacyCardToAccount" />
/// </summary>
public class LinkLegacyCardToAccount : ILinkLegacyCardToAccount
{
    /// <summary>
    /// Services are resolved from DependencyService on every access rather than cached, so each use
    /// gets whatever is registered at that moment.
    /// </summary>
    private static INetworkService _network => DependencyService.Get<INetworkService>();

    private static IApiGateway _api => DependencyService.Get<IApiGateway>();

    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    private static IEventsService _events => DependencyService.Get<IEventsService>();

    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    /// <inheritdoc/>
    public async Task ExecuteAsync(string cardNumber, string postalCode, CardAddressModel address, bool consentToCommunications = false)
    {
        await System.Threading.Tasks.Task.Run(async () =>
        {
            // Only the legacy path is allowed here; a user already linked via DORTEVIK makes this throw
            // before any API call is made.
            if (_userCache.LoyaltyProgram == LoyaltyProgramEnum.Dortevik)
            {
                // Bad workflow: should not allow to use this operation when body is already connected via DORTEVIK
                throw new System.InvalidOperationException();
            }

            // The API call is wrapped in the network retry helper, so a transient failure can be
            // retried before the exception reaches the caller.
            await _network.RetryIfNeededAsync(async () =>
            {
                await _api.LinkLegacyCardAsync(cardNumber, postalCode, address, consentToCommunications);
            });

            // Notify data has changed
            await _events.CacheDataInvalidated();

            // Client is now connected via Legacy: a member, through the linked card
            _userCache.User.AuthenticationStatus = AuthenticationStatus.Member;
            // Passes null because the legacy link call returns no membership, so details must be
            // loaded from elsewhere.
            await _userCache.LoadMembershipDetailsAsync(null);
            // Runs after the membership reload so the segment is set from the updated user state.
            _trackingService.SetUserSegmentFidelity();
        });
    }
}
