/*
 * Declares a rule's message and feedback kind; T is covariant and is not used here.
 */
using JalbeRa.Validation.Feedback;

namespace JalbeRa.Validation.Rules {
    public interface IValidationRule<out T> {
        string Message { get; }
        ValidationFeedbackKind Kind { get; }
    }
}
