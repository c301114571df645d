/*
 * Biometric kinds a device can offer. None is the zero default.
 */
namespace JalbeRa.Definitions.Enums
{
    public enum AuthenticationType
    {
        None,
        Fingerprint,
        Face
    }
}
