/*
 * History tabs of the loyalty dashboard, with None as the zero default.
 */
namespace Food.Enums;

public enum LoyaltyDashboard_IxviNia_History_TabEnum
{
    None = 0,
    Orders,
    Points,
    Rewards,
}
