/*
 * Saves the user's electronic-receipt choice on the server and mirrors it on the cached user. It
 * throws MustLogInException before any network use unless the user is connected.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Account;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using JalbeRa.Services;
using Microsoft.Maui.Controls;


namespace Food.Application.UseCases.Account.Implementations;


/// <summary>
/// Defines the <see cref="SetElectronicReceiptConsent" />
/// </summary>
public class SetElectronicReceiptConsent : ISetElectronicReceiptConsent
{
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();

    private static INetworkService _network => DependencyService.Get<INetworkService>();

    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    /// <inheritdoc/>
    public async Task ExecuteAsync(ElectronicReceiptConsentViewModel consent, CancellationToken cancellationToken = default)
    {
        // The ?. passes a null status to IsConnected when there is no cached user, instead of
        // failing on the property access here.
        if (!(_userCache.User?.AuthenticationStatus).IsConnected())
        {
            throw new MustLogInException();
        }

        await _network.RetryIfNeededAsync(async () =>
        {
            await _api.SetElectronicReceiptConsentAsync(consent.Consent);
            // The cache is set inside the retried delegate after the API call returns, so it
            // changes only once the call completes, with at most 3 attempts.
            _userCache.User.UseElectronicReceipt = consent.Consent;
        }, cancellationToken, maxAttempts: 3);
    }
}
