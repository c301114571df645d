/*
 * Result of validating a card: whether consent must be shown, which validation step comes next,
 * and the card's address and personal info.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;

namespace Food.Definitions.Models.Cards
{
    public class CardValidationResponseModel
    {
        /// <summary>
        /// All four values are kept as given; the address and personal info objects are kept by
        /// reference, not copied.
        /// </summary>
        public CardValidationResponseModel(bool mustShowConsent, CardValidationStepEnum nextStep, CardAddressModel cardAddress, PersonalInfoModel personalInfo)
        {
            MustShowConsent = mustShowConsent;
            NextStep = nextStep;
            CardAddress = cardAddress;
            PersonalInfo = personalInfo;
        }

        public bool MustShowConsent { get; }
        public CardValidationStepEnum NextStep { get; }
        public CardAddressModel CardAddress { get; }
        public PersonalInfoModel PersonalInfo { get; }
    }
}
