/*
 * Immutable record of one rule's verdict: its kind, its message and the rule itself, which
 * RemoveFeedback matches by reference.
 */
using JalbeRa.Validation.Rules;

namespace JalbeRa.Validation.Feedback;

public class ValidationFeedback<T> : IValidationFeedback<T>
{
    public ValidationFeedbackKind Kind { get; }
    public IValidationRule<T> Rule { get; }
    public string Message { get; }

    public ValidationFeedback(IValidationRule<T> rule, ValidationFeedbackKind kind, string message)
    {
        Rule = rule;
        Kind = kind;
        Message = message;
    }
}
