/*
 * Async contract taking card number, postal code, birth year, address and communications consent;
 * callApi defaults to true.
 */
using Food.Definitions.Models.Cards;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Account;

public interface ILinkDortevikCardToAccount
{
    Task ExecuteAsync(string cardNumber, string postalCode, int birthYear, CardAddressModel address, bool consentToCommunications, bool callApi = true);
}
