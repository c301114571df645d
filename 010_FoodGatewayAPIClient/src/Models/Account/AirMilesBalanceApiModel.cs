/*
 * Holds the three unsigned AirMiles balances from the API, and ToBusiness copies them in the same
 * order into an AirMilesBalanceModel.
 */
using Food.Definitions.Models.Account;

namespace Food.Gateway.APIClient.Models.Account
{
    public class AirMilesBalanceApiModel
    {
        public uint CashBalance { get; set; }
        public uint DreamBalance { get; set; }
        public uint AvailableDollarAmount { get; set; }

        public AirMilesBalanceModel ToBusiness()
        {
            return new AirMilesBalanceModel(this.CashBalance, this.DreamBalance, this.AvailableDollarAmount);
        }
    }
}
