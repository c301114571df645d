using Food.Application.Caches;
using Food.Definitions.Enums;
using JalbeRa.Controls;

namespace Food.Views.AccountViews;

public static class ManageCardView
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    /// <summary>
    /// The partner programs (AirMiles, ThunderBucks) have their own views. With no user cached, the
    /// null check falls through and the Dortevik view is returned.
    /// </summary>
    public static CustomContentView ForStoreLoyalty() => _userCache.User?.StoreLoyalty switch
    {
        LoyaltyProgramEnum.SansDortevik => new ManageCardView_SansDortevik(),
        LoyaltyProgramEnum.AirMiles => new ManageCardView_AirMiles(),
        LoyaltyProgramEnum.ThunderBucks => new ManageCardView_ThunderBucks(),
        _ => new ManageCardView_Dortevik(),
    };
}
