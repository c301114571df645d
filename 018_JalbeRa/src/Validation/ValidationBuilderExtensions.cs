/*
 * Adds string-only regex rules to a ValidationBuilder, each as a Rules.Regex appended to the
 * builder's Validation, and returns the same builder for chaining. The named shortcuts pass one of
 * ValidationBuilder's shared compiled regexes, which converts implicitly to a ValueOrFactory
 * wrapping that same instance, so no new regex is built per rule or per check.
 */
using System.Text.RegularExpressions;
using JalbeRa.Validation.Feedback;
using JalbeRa.Validation.Rules;

namespace JalbeRa.Validation;
public static class ValidationBuilderExtensions
{
    public static ValidationBuilder<string> Regex(this ValidationBuilder<string> builder, ValueOrFactory<System.Text.RegularExpressions.Regex> regex, string message = null, ValidationFeedbackKind kind = ValidationFeedbackKind.Error)
    {
        // A null value always fails this rule.
        builder.Validation.AddRule(new Rules.Regex(regex, kind, message));
        return builder;
    }

    public static ValidationBuilder<string> Email(this ValidationBuilder<string> builder, string? message, ValidationFeedbackKind kind = ValidationFeedbackKind.Error)
        => builder.Regex(ValidationBuilder.EmailRegex, message, kind);

    public static ValidationBuilder<string> NorthAmericanPhoneNumber(this ValidationBuilder<string> builder, string? message, ValidationFeedbackKind kind = ValidationFeedbackKind.Error)
        => builder.Regex(ValidationBuilder.NorthAmericanPhoneNumberRegex, message, kind);

    public static ValidationBuilder<string> CanadianPostalCode(this ValidationBuilder<string> builder, string? message, ValidationFeedbackKind kind = ValidationFeedbackKind.Error)
        => builder.Regex(ValidationBuilder.CanadianPostalCodeRegex, message, kind);
}
