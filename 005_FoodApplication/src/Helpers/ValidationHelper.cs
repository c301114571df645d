/*
 * Builds the validation chain for a name field.
 */
using Food.Application.Extensions;
using JalbeRa.Validation;
using JalbeRa.Validation.Feedback;
using System;

namespace Food.Application.Helpers
{
    public static class ValidationHelper
    {
        #region Public methods
        public static ValidationBuilder<string> BuildNameValidation(Func<string> propertyGetter)
        {
            // Three error rules: not blank, at most 30 characters, and only letters, digits,
            // whitespace or hyphens. Null fails the length rule, since null <= 30 is false, but
            // passes the character rule.
            return ValidationBuilder.Build(propertyGetter)
            .Require(x => !string.IsNullOrWhiteSpace(x), "Validation_MandatoryField", ValidationFeedbackKind.Error)
            .Require(x => x?.Length <= 30, "Validation_NameTooLong", ValidationFeedbackKind.Error)
            .Require(x => x?.IsAlphanumeric() ?? true, "Validation_Name_Alphanumeric", ValidationFeedbackKind.Error);
        }
        #endregion Public methods
    }
}
