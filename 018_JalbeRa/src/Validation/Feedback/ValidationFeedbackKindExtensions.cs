using JalbeRa.Definitions.Enums;
using JalbeRa.Validation.Feedback;

namespace JalbeRa.Validation.Feedback;

public static class ValidationFeedbackKindExtensions
{
    /// <summary>
    /// Only Error maps to the Error state (the styles' error look); None, Warning and Success all
    /// map to Normal, so a caller that needs to tell them apart must check the kind first.
    /// </summary>
    public static ElementState ToElementState(this ValidationFeedbackKind validationKind)
        => validationKind switch
        {
            ValidationFeedbackKind.Error => ElementState.Error,
            _ => ElementState.Normal
        };
}
