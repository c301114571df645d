namespace Food.Application.Enums
{
    /// <summary>
    /// Steps of adding a ThunderBucks card, in order.
    /// </summary>
    public enum AddThunderBucksCardStepEnum
    {
        EnterCardNumber = 0,
        CompleteProfile = 1,

        // The names AddCardView_ThunderBucks's parts give the two steps.
        CardNumber = EnterCardNumber,
        CARD_LINK = EnterCardNumber,
        Profile = CompleteProfile,
        PersonalInfo = CompleteProfile,
    }
}
