/*
 * Checks a card number, with an optional postal code, against the API and returns the server's
 * validation response. The call goes through the network service's retry wrapper, capped at 3
 * attempts.
 */
using Food.Definitions.Gateways;
using Food.Definitions.Models.Cards;
using JalbeRa.Services;
using Microsoft.Maui.Controls;


namespace Food.Application.UseCases.Account.Implementations;


/// <summary>
/// Defines the <see cref="ValidateCard" />
/// </summary>
public class ValidateCard : IValidateCard
{
    private static INetworkService _network => DependencyService.Get<INetworkService>();

    private static IApiGateway _api => DependencyService.Get<IApiGateway>();

    /// <inheritdoc/>
    public async Task<CardValidationResponseModel> ExecuteAsync(string cardNumber, string? postalCode = null)
    {
        return await _network.RetryIfNeededAsync(async () => await _api.ValidateCardAsync(cardNumber, postalCode), maxAttempts: 3);
    }
}
