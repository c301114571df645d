namespace JalbeRa.Definitions.Enums
{
    /// <summary>
    /// Unknown is 0, the value an unset result holds.
    /// </summary>
    public enum FingerprintAuthenticationResultStatus
    {
        Unknown,
        Succeeded,
        FallbackRequested,
        Failed,
        Canceled,
        TooManyAttempts,
        UnknownError,
        NotAvailable,
        Denied,
        /// <summary>
        /// The app, not the user, stopped the prompt.
        /// </summary>
        ApplicationCanceled,

        // The names the app reads the same results under.
        FallbackTriggered = FallbackRequested,
        Lockout = TooManyAttempts
    }
}
