/*
 * Deactivates a card by number, passing whether it was stolen; returns a bool.
 */
namespace Food.Application.UseCases.Account;

public interface IDeactivateDortevikCard
{
    Task<bool> ExecuteAsync(string cardNumber, bool wasStolen);
}
