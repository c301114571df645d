/*
 * Builds the business MembershipModel from the card list response, using a default for any missing
 * nested part rather than failing.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using System.Linq;

namespace Food.Gateway.APIClient.Models.Account
{
    public class GetCardsResponseApiModel
    {
        public BadInfoApiModel BadInfo { get; set; }
        public BalanceApiModel Balance { get; set; }
        public CardApiModel[] Cards { get; set; }
        [Newtonsoft.Json.JsonProperty("ereceipt")]
        public bool ElectronicReceipts { get; set; }
        public GivexApiModel Givex { get; set; }
        public bool InstantRedeemBlock { get; set; }
        public bool MembershipFraudBlock { get; set; }
        public string MembershipId { get; set; }
        public System.DateTime? MembershipStartDate { get; set; }

        /// <summary>
        /// With BadInfo null, both flags are false and the message is null; with Balance null, all
        /// three amounts are 0. Null cards are dropped, and a null Cards array passes null. A card
        /// is legacy when its number equals the Givex card number ignoring case; if Givex is null,
        /// only a card with a null number matches, because string.Equals treats two nulls as equal.
        /// </summary>
        public MembershipModel ToBusiness()
        {
            return new MembershipModel
            (
                BadInfo?.BadEmail ?? false,
                BadInfo?.BadPostal ?? false,
                BadInfo?.MessageBadInfo,
                ElectronicReceipts,
                Balance?.Points ?? 0,
                Balance?.PointValueForRedeem ?? 0,
                Balance?.PointValue ?? 0,
                Cards?.Where(c => c != null).Select(c => c.ToBusiness(string.Equals(c.CardNumber, Givex?.GivexCardNumber, System.StringComparison.OrdinalIgnoreCase)))
            );
        }
    }
}
