using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Pages;
using Food.Tests.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Screens;

/// <summary>
/// The loyalty change in the BranoZo head, a member signed in: when the app is brought back (the window stopped,
/// then resumed, as Android restarts the activity), a user the app holds on the program IVerifyLoyaltyChanged watches
/// (MplusSyveLin; no answer of the server maps to it, so the test puts the user on it) whose store now reports another
/// program starts the app again from LoadingPage.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class LoyaltyChangedTests
{
    [Fact]
    public async Task AStoreWhoseProgramChanged_StartsTheAppAgainFromTheLoadingPage_WhenTheAppIsBroughtBack()
    {
        await using var app = await HeadlessApp.StartAsync();
        await app.EnterAsMemberAsync();
        var restarted = new TaskCompletionSource(TaskCreationOptions.RunContinuationsAsynchronously);
        await app.OnMainAsync(async () =>
        {
            var user = DependencyService.Get<IUserCache>();
            await user.SavePreferredStoreAndStoreLoyalty(user.User!.ContextStore, user.User.PreferredStore, LoyaltyProgramEnum.MplusSyveLin);
            app.Window.PropertyChanged += (_, e) =>
            {
                // The resume's result is LoadingPage, whenever it comes; a root set by work from before it does not count.
                if (e.PropertyName == nameof(Window.Page) && ((NavigationPage)app.Window.Page!).RootPage is LoadingPage)
                    restarted.TrySetResult();
            };
            ((IWindow)app.Window).Stopped();
            ((IWindow)app.Window).Resumed();
        });

        await restarted.Task.WaitAsync(TimeSpan.FromSeconds(20));
    }
}
