namespace JalbeRa.Validation.Feedback
{
    /// <summary>
    /// Ordered by increasing severity, so comparisons can select the worst kind.
    /// </summary>
    public enum ValidationFeedbackKind
    {
        None,
        Success,
        Warning,
        Error,
        /// <summary>
        /// Another name of Error.
        /// </summary>
        Danger = Error
    }
}
