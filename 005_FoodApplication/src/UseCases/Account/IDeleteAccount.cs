/*
 * A single-call account deletion use case that returns only a task.
 */
namespace Food.Application.UseCases.Account;

public interface IDeleteAccount
{
    Task ExecuteAsync();
}
