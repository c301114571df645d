using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Views.AccountViews;
using JalbeRa.Controls;

namespace Food.Components.Account.Card;

public static class CardView
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    public static CustomContentView ForLoyalty()
    {
        // The MyClub program gets CardView_SansDortevik and the partner programs their own card
        // views; any other program, or no signed-in user, falls back to CardView_Dortevik.
        return _userCache.User?.StoreLoyalty switch
        {
            LoyaltyProgramEnum.MyClub => new CardView_SansDortevik(),
            LoyaltyProgramEnum.AirMiles => new CardView_AirMiles(),
            LoyaltyProgramEnum.ThunderBucks => new CardView_ThunderBucks(),
            _ => new CardView_Dortevik()
        };
    }
}
