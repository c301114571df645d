/*
 * Summarises validation state: one effective feedback kind and message, plus flags for any
 * feedback, errors, warnings and successes.
 */
using JalbeRa.Validation.Feedback;
using JalbeRa.Validation.Rules;

namespace JalbeRa.Validation {
    public interface IValidated : IValidatable {
        ValidationFeedbackKind EffectiveFeedbackKind { get; }
        bool HasFeedback { get; }
        bool HasErrors { get; }
        bool HasWarnings { get; }
        bool HasSuccesses { get; }
        string FeedbackMessage { get; }
    }
}
