using Food.Application.Caches;
using Food.Definitions.Enums;
using JalbeRa.Controls;

namespace Food.Views.AccountViews;

public static class ManageCardView
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    /// <summary>
    /// With no user cached, the null check falls through and the Dortevik view is returned.
    /// </summary>
    public static CustomContentView ForStoreLoyalty() =>
         _userCache.User?.StoreLoyalty is LoyaltyProgramEnum.SansDortevik
            ? new ManageCardView_SansDortevik()
            : new ManageCardView_Dortevik();
}
