using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Repositories;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;

namespace Food.Pages.Onboarding
{
    public static class OnboardingPage
    {
        /// <summary>
        /// Resolved on every access, so callers always get the currently registered instance.
        /// </summary>
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();

        public static async Task<bool> IsNeededAsync()
        {
            // A missing setting (null) counts as not seen, so the introduction shows on first run
            // until the page of the current program saves its flag as true.
            var seen = await _appSettings.GetAsync(_userCache.LoyaltyProgram == LoyaltyProgramEnum.SansDortevik
                ? BoolAppSettingEnum.IsIntroductionProgramReadAndConfirmed
                : BoolAppSettingEnum.MemberCouponFirstScreenUsed) ?? false;
            return !seen;
        }

        public static CustomContentPage ForCurrentLoyalty(TaskCompletionSource<bool> tcs)
        {
            // Only SansDortevik gets its own variant; every other programme value falls through to the
            // Dortevik page.
            if (_userCache.LoyaltyProgram == LoyaltyProgramEnum.SansDortevik)
                return new OnboardingPage_SansDortevik(tcs);
            else
                return new OnboardingPage_Dortevik(tcs);
        }
    }
}
