/*
 * Carries the user, device and application identifiers sent when requesting a biometric challenge.
 */
namespace Food.Gateway.APIClient.Models.Biometric;

public class CreateChallengeArgsModel(string userId, string deviceId, string appId)
{
    public string UserId { get; set; } = userId;
    public string DeviceId { get; set; } = deviceId;
    public string ApplicationId { get; set; } = appId;
}
