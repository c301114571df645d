/*
 * Async contract taking card number, postal code and address, with no birth year and consent
 * defaulting to false.
 */
using Food.Definitions.Models.Cards;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Account;

public interface ILinkLegacyCardToAccount
{
    Task ExecuteAsync(string cardNumber, string postalCode, CardAddressModel address, bool consentToCommunications = false);
}
