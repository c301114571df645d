/*
 * Mutable JSON shape of a widget-connected event, with each balance mapped to a camelCase key
 * through Newtonsoft attributes.
 */
using Food.Definitions.Models.Account;
using Newtonsoft.Json;

namespace Food.Definitions.Models.WebViews
{
    public class AirMilesWidgetConnectedEventModel
    {
        [JsonProperty("cashBalance")]
        public uint CashBalance { get; set; }

        [JsonProperty("dreamBalance")]
        public uint DreamBalance { get; set; }

        [JsonProperty("availableDollarAmount")]
        public uint AvailableDollarAmount { get;set; }

        /// <summary>
        /// This copies the three values in constructor order into the immutable model. A key
        /// missing from the JSON stays 0.
        /// </summary>
        public AirMilesBalanceModel ToBusiness() => new AirMilesBalanceModel(CashBalance, DreamBalance, AvailableDollarAmount);
    }
}
