using JalbeRa.Definitions.Enums;
using JalbeRa.Validation.Feedback;

namespace JalbeRa.Validation.Feedback;

public static class ValidationFeedbackKindExtensions
{
    /// <summary>
    /// Only Error maps to Critical; None, Warning and Success all map to Warning, so a caller that
    /// needs to tell them apart must check the kind first.
    /// </summary>
    public static ElementState ToElementState(this ValidationFeedbackKind validationKind)
        => validationKind switch
        {
            ValidationFeedbackKind.Error => ElementState.Critical,
            _ => ElementState.Warning
        };
}
