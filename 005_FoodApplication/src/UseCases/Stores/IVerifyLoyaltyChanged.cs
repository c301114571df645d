/*
 * Declares a cancellable use case whose result is a single boolean.
 */
namespace Food.Application.UseCases.Stores;

public interface IVerifyLoyaltyChanged
{
    Task<bool> ExecuteAsync(CancellationToken cancellationToken);
}
