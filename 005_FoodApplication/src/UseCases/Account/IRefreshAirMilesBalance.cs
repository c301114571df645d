/*
 * Declares an asynchronous use case with no inputs and no result value.
 */
namespace Food.Application.UseCases.Account;

public interface IRefreshAirMilesBalance
{
    Task ExecuteAsync();
}
