/*
 * A single validation result: its kind, its message and the rule that produced it, covariant in T.
 */
using JalbeRa.Validation.Rules;

namespace JalbeRa.Validation.Feedback {
    public interface IValidationFeedback<out T> {
        ValidationFeedbackKind Kind { get; }
        string Message { get; }
        IValidationRule<T> Rule { get; }
    }
}
