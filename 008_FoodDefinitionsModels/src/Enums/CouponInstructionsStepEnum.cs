namespace Food.Definitions.Enums;

/// <summary>
/// Step of the coupon instructions.
/// </summary>
public enum CouponInstructionsStepEnum
{
    Step1,
    Step2,
    HowToClip,
    HowToRedeem,
}
