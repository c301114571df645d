/*
 * Outcome of a fingerprint check; Authenticated is derived from Status, true only for Succeeded,
 * with an optional error message.
 */
using JalbeRa.Definitions.Enums;

namespace JalbeRa.Definitions.Models
{
    public class FingerprintAuthenticationResult
    {
        public bool Authenticated => Status == FingerprintAuthenticationResultStatus.Succeeded;

        public FingerprintAuthenticationResultStatus Status { get; set; }

        public string? ErrorMessage { get; set; }
    }
}
