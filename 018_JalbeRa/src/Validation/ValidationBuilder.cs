/*
 * Builds a Validation fluently: Build wraps a new validation with no rules around the getter, and
 * Require appends Custom predicate rules, each call returning the same builder. The implicit
 * conversion lets a builder chain be assigned straight to a Validation<T>. The static regexes are
 * compiled once and shared by the builder extensions.
 */
using System.Text.RegularExpressions;
using JalbeRa.Validation.Feedback;
using JalbeRa.Validation.Rules;
using Regex = System.Text.RegularExpressions.Regex;

namespace JalbeRa.Validation;
public class ValidationBuilder
{
    public static readonly Regex EmailRegex = new Regex(@"^\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*$", RegexOptions.Compiled);
    public static readonly Regex NorthAmericanPhoneNumberRegex = new Regex(@"^(\+\d{1,2}\s?)?1?\-?\.?\s?\(?\d{3}\)?[\s.-]?\d{3}[\s.-]?\d{4}$", RegexOptions.Compiled);
    /// <summary>
    /// Accepts letter-digit-letter, optional whitespace, then digit-letter-digit, for example "K1A
    /// 0B1" or "k1a0b1".
    /// </summary>
    public static readonly Regex CanadianPostalCodeRegex = new Regex(@"^([a-zA-Z]\d[a-zA-Z])\s*(\d[a-zA-Z]\d)$", RegexOptions.Compiled);

    public static ValidationBuilder<TProp> Build<TProp>(Func<TProp> getter)
        => new ValidationBuilder<TProp>(new Validation<TProp>(getter));
}

public class ValidationBuilder<T>
{
    public Validation<T> Validation { get; }

    public ValidationBuilder(Validation<T> validation)
    {
        Validation = validation;
    }

    public static implicit operator Validation<T>(ValidationBuilder<T> builder) => builder.Validation;

    public ValidationBuilder<T> Require(Func<T, bool> predicate, string? message = null, ValidationFeedbackKind kind = ValidationFeedbackKind.Error)
    {
        Validation.AddRule(new Custom<T>(predicate, kind, message));
        return this;
    }
}
