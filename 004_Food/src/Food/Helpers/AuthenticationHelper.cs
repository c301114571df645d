/*
 * Runs the follow-up to sign-in. It makes sure a preferred store is chosen, then shows membership
 * onboarding and app onboarding in that order, and finally opens the main page. Each step pushes a
 * page with a TaskCompletionSource and awaits it, so the pushed page decides when the flow goes
 * on. If no store ends up chosen, navigation pops back to the root.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Pages;
using Food.Pages.Onboarding;
using Food.Pages.Stores;

namespace Food.Helpers;

/// <summary>
/// Provides authentication helpers.
/// </summary>
public static class AuthenticationHelper
{
    /// <summary>
    /// Resolved from DependencyService on each access, so no instance is held between calls.
    /// </summary>
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static ITutorialService _tutorialService => DependencyService.Get<ITutorialService>();

    /// <summary>
    /// Handles the pre anonymous authentication.
    /// </summary>
    /// <param name="navigation">The navigation.</param>
    public static async Task<bool> HandlePreAnonymousAuthAsync(INavigation navigation)
    {
        return await EnsureUserHasPreferredStoreAsync(navigation, false, true);
    }

    /// <summary>
    /// Handles the post authentication.
    /// </summary>
    /// <param name="navigation">The navigation.</param>
    /// <param name="isNewUser">If it's a new user.</param>
    public static async Task HandlePostAuthAsync(INavigation navigation, bool isNewUser = false)
    {
        if (await EnsureUserHasPreferredStoreAsync(navigation, isNewUser))
        {
            await PresentMembershipOnboardingAsync(navigation, isNewUser);
            await PresentAppOnboardingAsync(navigation);
            // Only new users of this loyalty program reload membership details. After the reload,
            // the status is Authenticated when a primary card exists, otherwise Anonymous.
            if (isNewUser && _userCache.User.StoreLoyalty == LoyaltyProgramEnum.Lanmerio)
            {
                await _userCache.LoadMembershipDetailsAsync(null);
                var status = _userCache.User.PrimaryCard is null ? AuthenticationStatus.Anonymous : AuthenticationStatus.Authenticated;
                _userCache.User.AuthenticationStatus = status;
            }
            await _tutorialService.VerifyIfTutorialIsActive();
            await App.NavigateToPageAsync<MasterPage>();
        }
        else
        {
            await navigation.PopToRootAsync();
        }
    }

    private static async Task<bool> EnsureUserHasPreferredStoreAsync(INavigation navigation, bool isNewUser, bool showStoreSelectionPageBackButton = false)
    {
        // A new user always goes through store selection, even when a store id is already cached.
        if (isNewUser || _userCache.PreferredStoreId is null)
        {
            var tcs = new TaskCompletionSource<bool>();
            await navigation.PushAsync(new StoreSelectionPage(tcs, mustSelectStore: true, showBackButton: showStoreSelectionPageBackButton));
            // Waits until the page completes tcs; if the page never completes it, this flow never
            // resumes.
            var result = await tcs.Task;

            // A true result with a null store id still returns false, so both conditions must
            // hold.
            return result && _userCache.PreferredStoreId is not null;
        }
        else
        {
            return true;
        }
    }

    private static async Task PresentMembershipOnboardingAsync(INavigation navigation, bool isNewUser)
    {
        if (await JoinProgramPage.IsNeededAsync(isNewUser))
        {
            var tcs = new TaskCompletionSource<bool>();
            await navigation.PushAsync(JoinProgramPage.ForCurrentLoyalty(tcs));
            // The result is ignored; awaiting only keeps the onboarding steps in order.
            await tcs.Task;
        }
    }

    private static async Task PresentAppOnboardingAsync(INavigation navigation)
    {
        if (await OnboardingPage.IsNeededAsync())
        {
            var tcs = new TaskCompletionSource<bool>();
            await navigation.PushAsync(OnboardingPage.ForCurrentLoyalty(tcs));
            await tcs.Task;
        }
    }
}
