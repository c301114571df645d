namespace Food.Definitions.Constants;

/// <summary>
/// Keys of the biometric sign-in values kept in secure storage. Changing one loses what is stored
/// under it.
/// </summary>
public static class StorageKeys
{
    public const string UserId = "UserId";
    public const string DeviceId = "DeviceId";
    public const string PrivateKey = "PrivateKey";
}
