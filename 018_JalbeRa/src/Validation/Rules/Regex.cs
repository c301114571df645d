/*
 * Checks strings against a regular expression held in a ValueOrFactory.
 */
using System.Text.RegularExpressions;
using JalbeRa.Validation.Feedback;

namespace JalbeRa.Validation.Rules;
public class Regex : ValidationRule<string>
{
    private readonly ValueOrFactory<System.Text.RegularExpressions.Regex> _regex;

    public Regex(ValueOrFactory<System.Text.RegularExpressions.Regex> regex, ValidationFeedbackKind kind = ValidationFeedbackKind.Error, string? message = null)
        : base(kind, message)
    {
        _regex = regex;
    }

    /// <summary>
    /// A null value fails without reaching IsMatch; Value is read on every check, so a
    /// factory-backed regex is produced again each time.
    /// </summary>
    protected sealed override Task<bool> IsValidAsync(string? value) => Task.FromResult(value is not null && _regex.Value.IsMatch(value));
}
