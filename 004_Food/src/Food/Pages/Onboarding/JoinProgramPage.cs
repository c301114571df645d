using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Repositories;
using Food.Views.OnboardingViews;
using JalbeRa.Controls;

namespace Food.Pages.Onboarding;

/// <summary>
/// The invitation to join the loyalty program of the user's store (the JoinProgramView of that program), shown
/// after sign-in to a user who is not a member and has not answered it yet, or opened again from the offers and
/// deep links. A waiting caller gets the answer through its TaskCompletionSource.
/// </summary>
public class JoinProgramPage : CustomContentPage
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();

    public JoinProgramPage(CustomContentView view)
    {
        View = view ?? throw new ArgumentNullException(nameof(view));
        NavigationPage.SetHasNavigationBar(this, false);
        BackgroundColor = view.BackgroundColor;
        Content = view;
    }

    public CustomContentView View { get; }

    /// <summary>
    /// Needed for a signed-in user who is not a member of a program that has an invitation, unless the user
    /// already answered it (a new user always gets it).
    /// </summary>
    public static async Task<bool> IsNeededAsync(bool isNewUser)
    {
        if (!_userCache.IsUserLoggedIn || _userCache.User?.IsMember == true || AnsweredSetting(_userCache.LoyaltyProgram) is not { } answered)
            return false;

        return isNewUser || await _appSettings.GetAsync(answered) != true;
    }

    public static CustomContentPage ForCurrentLoyalty(TaskCompletionSource<bool> tcs = null)
    {
        var page = new JoinProgramPage(_userCache.LoyaltyProgram switch
        {
            LoyaltyProgramEnum.AirMiles => new JoinProgramView_AirMiles(tcs),
            LoyaltyProgramEnum.ThunderBucks => new JoinProgramView_ThunderBucks(tcs),
            _ => new JoinProgramView_Dortevik(tcs, navigationEnabled: tcs is null),
        });

        if (page.View is JoinProgramView_Dortevik dortevik)
            dortevik.BackButtonClicked += async () => await page.Navigation.PopAsync();

        return page;
    }

    /// <summary>
    /// The setting each program's view writes once the user joined or declined.
    /// </summary>
    private static BoolAppSettingEnum? AnsweredSetting(LoyaltyProgramEnum? loyaltyProgram) => loyaltyProgram switch
    {
        LoyaltyProgramEnum.AirMiles => BoolAppSettingEnum.AirMiles_HasDeclinedProgram,
        LoyaltyProgramEnum.ThunderBucks => BoolAppSettingEnum.HasCompletedBucksOnboarding,
        LoyaltyProgramEnum.Dortevik => BoolAppSettingEnum.JoinDortevikProgramInUse,
        _ => null,
    };
}
