/*
 * Declares a parameterless asynchronous use case that completes without a result.
 */
namespace Food.Application.UseCases.Account;

public interface IUnlinkCardFromAccount
{
    Task ExecuteAsync();
}
