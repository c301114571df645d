/*
 * Card record from the API; ToBusiness passes its four fields plus the caller's isLegacy flag into
 * a CardModel.
 */
using Food.Definitions.Models.Account;
using System;

namespace Food.Gateway.APIClient.Models.Account
{
    public class CardApiModel
    {
        public DateTime? CardCreationDate { get; set; }
        public string CardNumber { get; set; }
        public string CardStatusId { get; set; }
        public string CardTypeId { get; set; }

        public CardModel ToBusiness(bool isLegacy) => new CardModel(CardNumber, CardCreationDate, CardStatusId, CardTypeId, isLegacy);
    }
}
