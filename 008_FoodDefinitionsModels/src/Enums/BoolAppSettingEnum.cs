namespace Food.Definitions.Enums;

/// <summary>
/// Key of a stored yes/no app setting; settings are stored under the member name.
/// </summary>
public enum BoolAppSettingEnum
{
    OfferCouponTutorialViewed,
    HasSeenCouponInstructions,
    HideClipAllCouponsResultScreen,
    HomePageLargeCouponHasBeenClipped,
    MemberCouponFirstScreenUsed,
    JoinDortevikProgramInUse,
    IsIntroductionProgramReadAndConfirmed,
    SetIntroductionDone,
    SetTutorialMapDone,
    Onboarding_Seen,
    HasCompletedBucksOnboarding,
    THUNDERBUCKS_INTRODUCED,
    AirMiles_HasDeclinedProgram,
    IsAirMilesCardActive,
}
