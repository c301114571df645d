/*
 * String constants used as keys and status texts by the biometric code, so every caller shares one
 * spelling. Because they are const, each value is copied into the calling code when it compiles.
 */
namespace JalbeRa.Definitions.Constants
{
    public static class BiometricConstants
    {
        public const string AndroidKeyStore = "AndroidKeyStore";
        public const string BiometricDataKey = "BiometricDataKey";
        public const string BiometryType = "biometryType";
        public const string Denied = "denied";
        public const string Invalidate = "invalidate";
        public const string RetryLimitExceeded = "retry limit exceeded";
        public const string LocalizedFallbackTitle = "localizedFallbackTitle";
        public const string LocalizedCancelTitle = "localizedCancelTitle";
        public const string BiometricDomainState = "biometricDomainState";
    }
}
