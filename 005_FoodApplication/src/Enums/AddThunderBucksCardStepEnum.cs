namespace Food.Application.Enums
{
    /// <summary>
    /// Steps of adding a ThunderBucks card, in order.
    /// </summary>
    public enum AddThunderBucksCardStepEnum
    {
        EnterCardNumber = 0,
        CompleteProfile = 1
    }
}
