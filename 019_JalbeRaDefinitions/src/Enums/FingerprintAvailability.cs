/*
 * Fingerprint availability states. Available comes first, so an unset value reads as Available.
 */
namespace JalbeRa.Definitions.Enums
{
    public enum FingerprintAvailability
    {
        Available,
        NoImplementation,
        NoApi,
        NoPermission,
        NoSensor,
        NoFingerprint,
        NoFallback,
        Unknown,
        Denied
    }
}
