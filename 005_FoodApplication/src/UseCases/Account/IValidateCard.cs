/*
 * Async contract returning a CardValidationResponseModel for a card number; postal code defaults
 * to null.
 */
using Food.Definitions.Models.Cards;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Account;

public interface IValidateCard
{
    Task<CardValidationResponseModel> ExecuteAsync(string cardNumber, string postalCode = null);
}
