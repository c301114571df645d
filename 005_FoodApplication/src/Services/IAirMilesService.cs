/*
 * Declares one asynchronous call returning an AirMilesBalanceModel for the balance.
 */
using Food.Definitions.Models.Account;

namespace Food.Application.Services;

public interface IAirMilesService
{
    Task<AirMilesBalanceModel> GetBalance();
}
