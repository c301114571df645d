/*
 * Carries a device name and its Base64 public key for biometric device registration.
 */
namespace Food.Gateway.APIClient.Models.Biometric;

public class RegisterDeviceArgsModel(string deviceName, string publicKey)
{
    public string DeviceName { get; set; } = deviceName;
    public string PublicKeyAsBase64 { get; set; } = publicKey;
}
