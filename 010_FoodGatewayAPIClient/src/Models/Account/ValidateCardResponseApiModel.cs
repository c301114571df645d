/*
 * Maps the card validation response to a CardValidationResponseModel holding the consent flag,
 * next step, address and personal info.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Cards;
using System;

namespace Food.Gateway.APIClient.Models.Account
{
    public class ValidateCardResponseApiModel
    {
        public bool AskPostalCode { get; set; }
        public CardAddressApiModel CardAddress { get; set; }
        public string NextStep { get; set; }
        public bool ShowConsent { get; set; }
        public PersonalInfoApiModel PersonalInfo { get; set; }

        public CardValidationResponseModel ToBusiness()
        {
            var showConsent = ShowConsent;
            // The parse ignores case, and a null, empty or unknown NextStep gives None.
            // Enum.TryParse also accepts numeric text, so "7" parses to 7 even when no member has
            // that value.
            CardValidationStepEnum nextStep = Enum.TryParse(NextStep, true, out CardValidationStepEnum step) ? step : CardValidationStepEnum.None;

            return new CardValidationResponseModel(
                showConsent,
                nextStep,
                this.CardAddress?.ToBusiness(),
                this.PersonalInfo?.ToBusiness()
            );
        }
    }
}
