/*
 * Adds a loyalty card for this program through the shared add-card view model. It pre-fills the
 * card number, supplies the program's card format pattern, and styles the confirm button from the
 * card number validation. ValidateAsync checks only the postal code. Unlike the sibling card view
 * model, it keeps no entry mask and does not override card number validation.
 */
using System.Text.RegularExpressions;
using Food.Definitions.Enums;
using Food.Resources;
using JalbeRa.Definitions.Enums;
using JalbeRa.Validation;
using JalbeRa.Validation.Feedback;

namespace Food.Application.ViewModels.Account.ManageCard
{
    public class AddCardViewModel_ThunderBucks : AddCardViewModel_Dortevik
    {
        #region Private Const
        private const string defaultCardNumber = "4";
        #endregion
        #region Construction

        public AddCardViewModel_ThunderBucks(string addressLine1 = null,
                                             string addressLine2 = null,
                                             string city = null,
                                             string postalCode = null,
                                             LoyaltyProgramEnum storeLoyalty = LoyaltyProgramEnum.Undefined,
                                             string mobilePhone = null,
                                             string landlinePhone = null) : base(addressLine1, addressLine2, city, postalCode, storeLoyalty, mobilePhone, landlinePhone)
        {
            // The base CardNumber starts out as defaultCardNumber, not empty.
            CardNumber = defaultCardNumber;
        }

        #endregion
        #region Public Properties

        /// <summary>
        /// Matches one digit, five digits, then four or five digits, each gap allowing at most one
        /// whitespace character. For example "1 23456 7890" and "12345678901" both match; nine
        /// digits never do.
        /// </summary>
        public override Regex CardFormatRegex => new Regex("^([0-9]{1})\\s{0,1}([0-9]{5})\\s{0,1}([0-9]{4,5})$", RegexOptions.Compiled);

        /// <summary>
        /// Recomputed on each read, so the style changes as soon as the validation state does.
        /// </summary>
        public override Style CardConfirmationButtonStyle => DisableButtonOnError(CardNumberValidation);
        #endregion

        /// <summary>
        /// Only the postal code is validated here, its feedback raised as the base's form check raises it; the card
        /// number is validated separately.
        /// </summary>
        public override async Task<bool> ValidateAsync(bool checkOnly = false, bool enableAutovalidation = true)
        {
            var valid = await PostalCodeValidation.ValidateAsync(checkOnly, enableAutovalidation);
            OnPostalCodeChanged();
            return valid;
        }

        #region Private Methods

        /// <summary>
        /// Uses the primary button styles: disabled when validation is switched off or its
        /// effective feedback maps to the error state, light otherwise.
        /// </summary>
        private Style DisableButtonOnError(Validation<string> validation)
        {
            if (!validation.IsEnabled || validation.EffectiveFeedbackKind.ToElementState() == ElementState.Error)
            {
                return StaticStyle.MediumPrimaryButtonDisable;
            }
            else
            {
                return StaticStyle.MediumPrimaryButtonLight;
            }
        } 

        #endregion
    }
}
