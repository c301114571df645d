/*
 * Adds a loyalty card for this program on top of a shared add-card view model. The card number
 * starts pre-filled, and the entry mask switches with the typed length. The confirm button's style
 * follows the card number validation state. ValidateCardNumberAsync adjusts the mask or runs
 * validation, then always hands off to the base method. ValidateAsync covers only the postal code.
 */
using Food.Definitions.Enums;
using Food.Resources;
using JalbeRa.Definitions.Enums;
using JalbeRa.Extensions;
using JalbeRa.Validation;
using JalbeRa.Validation.Feedback;
using System.Text.RegularExpressions;
using Validation = JalbeRa.Validation.Validation<string>;

namespace Food.Application.ViewModels.Account.ManageCard
{
    public class AddCardViewModel_AirMiles : AddCardViewModel_Dortevik
    {
        #region Private Const
        private const string defaultCardNumber = "8";
        #endregion

        #region Private Properties

        /// <summary>
        /// Initial mask with 4, 3 and 5 placeholder groups; ValidateCardNumberAsync swaps it as the
        /// entered length changes.
        /// </summary>
        public string _cardNumberEntryMask = "XXXX XXX XXXXX";

        #endregion

        #region Construction

        public AddCardViewModel_AirMiles(string addressLine1 = null,
                                         string addressLine2 = null,
                                         string city = null,
                                         string postalCode = null,
                                         LoyaltyProgramEnum storeLoyalty = LoyaltyProgramEnum.Undefined,
                                         string mobilePhone = null,
                                         string landlinePhone = null) : base(addressLine1, addressLine2, city, postalCode, storeLoyalty, mobilePhone, landlinePhone)
        {
            // Sets the base CardNumber so the entry opens holding defaultCardNumber instead of
            // empty.
            CardNumber = defaultCardNumber;
        }

        #endregion
        #region Public Properties

        /// <summary>
        /// Matches four digits, three or four digits, then four digits, with at most one whitespace
        /// character between groups. For example "1234 567 8901" and "123456789012" both match,
        /// while "1234  567 8901" fails on the double space.
        /// </summary>
        public override Regex CardFormatRegex => new Regex("^([0-9]{4})\\s{0,1}([0-9]{3,4})\\s{0,1}([0-9]{4})$", RegexOptions.Compiled);

        public string CardNumberEntryMask
        {
            get => _cardNumberEntryMask;
            set
            {
                if (value != _cardNumberEntryMask)
                {
                    _cardNumberEntryMask = value;
                    RaisePropertyChanged(nameof(CardNumberEntryMask));
                }
            }
        }

        /// <summary>
        /// Re-evaluated on every read from CardNumberValidation's current state.
        /// </summary>
        public override Style CardConfirmationButtonStyle => DisableButtonOnError(CardNumberValidation);


        #endregion

        public override async void ValidateCardNumberAsync()
        {
            // A length of 14 or 13 only switches the mask and skips the validation call; every
            // other length is validated with both flags false. In all three cases the base method
            // runs afterwards.
            if (CardNumber.Length == 14)
            {
                CardNumberEntryMask = "XXXX XXXX XXXX";
            }
            else if (CardNumber.Length == 13)
            {
               CardNumberEntryMask = "XXXX XXX XXXXX";
            }
            else
            {
                await CardNumberValidation.ValidateAsync(false, false);
            }

            base.ValidateCardNumberAsync();
        }

        /// <summary>
        /// Only the postal code is validated here, its feedback raised as the base's form check raises it; the card
        /// number is validated separately through ValidateCardNumberAsync.
        /// </summary>
        public override async Task<bool> ValidateAsync(bool checkOnly = false, bool enableAutovalidation = true)
        {
            var valid = await PostalCodeValidation.ValidateAsync(checkOnly, enableAutovalidation);
            OnPostalCodeChanged();
            return valid;
        }

        #region Private Methods

        /// <summary>
        /// Returns the disabled secondary style when validation is switched off or its effective
        /// feedback maps to the error state; otherwise it returns the light secondary style.
        /// </summary>
        private Style DisableButtonOnError(Validation validation)
        {
            if (!validation.IsEnabled || validation.EffectiveFeedbackKind.ToElementState() == ElementState.Error)
            {
                return StaticStyle.MediumSecondaryButtonDisable;
            }
            else
            {
                return StaticStyle.MediumSecondaryButtonLight;
            }
        }

        #endregion

    }
}
