namespace Food.Application.Enums
{
    /// <summary>
    /// Steps of adding an AirMiles card, in order.
    /// </summary>
    public enum AddAirMilesCardStepEnum
    {
        EnterCardNumber = 0,
        CompleteProfile = 1,

        // The names AddCardView_AirMiles's parts give the two steps.
        Welcome = EnterCardNumber,
        CardNumber = EnterCardNumber,
        FillOutUserDetails = CompleteProfile,
        Profile = CompleteProfile,
        SecondStep = CompleteProfile,
    }
}
