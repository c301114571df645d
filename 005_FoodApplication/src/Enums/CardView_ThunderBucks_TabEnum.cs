/*
 * Defines the two tabs, Card and Rewards, with fixed values 0 and 1.
 */
namespace Food.Application.Enums
{
    public enum CardView_ThunderBucks_TabEnum
    {
        Card = 0,
        Rewards = 1
    }
}
