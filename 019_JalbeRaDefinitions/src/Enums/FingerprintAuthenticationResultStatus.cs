/*
 * Outcomes of a fingerprint prompt. Unknown comes first, so an unset status reads as Unknown.
 */
namespace JalbeRa.Definitions.Enums
{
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
        Denied
    }
}
