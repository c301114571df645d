/*
 * Builds the add-card view that matches the signed-in user's store loyalty program.
 */
using Food.Enums;
using Microsoft.Maui.Controls;
using JalbeRa;
using JalbeRa.Controls;
using System.Threading.Tasks;
using Food.Application.Services;
using Food.Application.Caches;
namespace Food.Views.AccountViews
{
    public static class AddCardView
    {
        /// <summary>
        /// Expression-bodied, so the cache is looked up from DependencyService on every access.
        /// </summary>
        static IUserCache _userCache => DependencyService.Get<IUserCache>();
        public static JalbeRa.Controls.CustomContentView ForStoreLoyalty(TaskCompletionSource<bool> tcs = null)
        {
            // A missing user, or any program other than the two listed, falls to the Dortevik
            // view; tcs is passed through as given, even when null.
            return _userCache.User?.StoreLoyalty switch
            {
                Definitions.Enums.LoyaltyProgramEnum.AirMiles => new AddCardView_AirMiles(tcs),
                Definitions.Enums.LoyaltyProgramEnum.ThunderBucks => new AddCardView_ThunderBucks(tcs),
                _ => new AddCardView_Dortevik(tcs),
            };
        }
    }
}
