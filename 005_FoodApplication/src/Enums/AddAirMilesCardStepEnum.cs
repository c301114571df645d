namespace Food.Application.Enums
{
    /// <summary>
    /// Steps of adding an AirMiles card, in order.
    /// </summary>
    public enum AddAirMilesCardStepEnum
    {
        EnterCardNumber = 0,
        CompleteProfile = 1
    }
}
