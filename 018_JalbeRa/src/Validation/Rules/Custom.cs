/*
 * Rule that delegates to a caller-supplied predicate and wraps its synchronous bool in a completed
 * task; a false result produces the rule's feedback.
 */
using JalbeRa.Validation.Feedback;

namespace JalbeRa.Validation.Rules;
public class Custom<T> : ValidationRule<T>
{
    public readonly Func<T, bool> _predicate;

    public Custom(Func<T, bool> predicate, ValidationFeedbackKind kind = ValidationFeedbackKind.Error, string? message = null)
        : base(kind, message)
    {
        _predicate = predicate;
    }

    protected sealed override Task<bool> IsValidAsync(T value) => Task.FromResult(_predicate(value));
}
