/*
 * Holds a returned biometric challenge; ToModel forwards both values, and since the null-forgiving
 * operators check nothing, nulls pass through.
 */
namespace Food.Gateway.APIClient.Models.Biometric;

public class CreateChallengeResponseModel
{
    public string? ChallengeId { get; set; }
    public string? ChallengeAsBase64 { get; set; }

    public Definitions.Models.Biometric.CreateChallengeModel ToModel() =>
        new(ChallengeId!, ChallengeAsBase64!);
}
