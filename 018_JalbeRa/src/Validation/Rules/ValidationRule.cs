/*
 * Base for rules: a subclass supplies only the IsValidAsync test, and ValidateAsync turns its
 * result into feedback on the owning Validation. Each run first removes this rule's earlier
 * feedback and then, if the test fails, adds one entry with the rule's kind and message, so
 * repeated runs replace entries instead of piling them up. With checkOnly both steps are skipped
 * and only the verdict is returned.
 */
using JalbeRa.Validation.Feedback;

namespace JalbeRa.Validation.Rules;

public abstract class ValidationRule<T> : IValidationRule<T>
{
    protected abstract Task<bool> IsValidAsync(T value);

    public string Message { get; }
    public ValidationFeedbackKind Kind { get; }

    public ValidationRule(ValidationFeedbackKind kind = ValidationFeedbackKind.Error, string? message = "")
    {
        Kind = kind;
        Message = message;
    }

    public async Task<bool> ValidateAsync(Validation<T> target, T value, bool checkOnly = false)
    {
        bool valid = true;
        if (!checkOnly)
            ClearPreviousFeedback(target, value);

        if (!await IsValidAsync(value))
        {
            valid = false;

            if (!checkOnly)
                AddFeedback(target, value);
        }

        return valid;
    }

    protected virtual void AddFeedback(Validation<T> target, T value)
    {
        target.AddFeedback(new ValidationFeedback<T>(this, Kind, Message));
    }
    public virtual void ClearPreviousFeedback(Validation<T> target, T value)
    {
        target.RemoveFeedback(this);
    }
}
