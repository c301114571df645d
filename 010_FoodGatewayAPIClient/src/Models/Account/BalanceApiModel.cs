/*
 * Loyalty point count with its decimal value and a whole-number redeemable value.
 */
namespace Food.Gateway.APIClient.Models.Account
{
    public class BalanceApiModel
    {
        public uint Points { get; set; }
        public decimal PointValue { get; set; }
        public uint PointValueForRedeem { get; set; }
    }
}
