/*
 * Immutable holder for three unsigned balance figures; the constructor sets each one once and the
 * properties expose them read-only.
 */
namespace Food.Definitions.Models.Account
{
    public class AirMilesBalanceModel
    {
        public AirMilesBalanceModel(uint cashBalance, uint dreamBalance, uint availableDollarAmount)
        {
            this.CashBalance = cashBalance;
            this.DreamBalance = dreamBalance;
            this.AvailableDollarAmount = availableDollarAmount;
        }

        /// <summary>
        /// These get-only properties cannot change after construction.
        /// </summary>
        public uint CashBalance { get; }
        public uint DreamBalance { get; }
        public uint AvailableDollarAmount { get; }
    }
}
