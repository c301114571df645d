/*
 * Exercises the ways a session ends: deleting the account, signing out, and the server forgetting
 * the session. Each test checks both the screen reached and, where it applies, the server's
 * records. Greeting, Account and the async helpers come from the Accounts class imported
 * statically.
 */
using Food.Resources;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using FoodApiServer;
using Food.Services.Implementations;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// Delete the account, sign out, and an expired session signing out, each head started as the
/// README says, the user going through the screens.
/// </summary>
public class SignOutJobTests
{
    [Fact]
    public async Task DeletingTheAccount_RemovesItOnTheServer_AndSignsOut()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.Feed.OpenAsync(app, carousel: false, shown: Offers("TutorialBubble_First_Title"));
        // DeleteAsync comes from the statically imported Accounts class.
        await DeleteAsync(app);

        var gotIt = Account("DeleteAccount_InfoDrawer_GotIt");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Account("DeleteAccount_InfoDrawer_Title"));
        app.Send($"tap {gotIt}");

        // The greeting with its sign-up button shows that the app has signed out.
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", Greeting("LoadingPage_SignInPage_SignUp"));
        // The deleted account is the one that held the sign-in service's fake access token.
        Assert.DoesNotContain(app.Server.Accounts, x => x.Token == FakeSsoService.FakeAccessToken);
    }

    [Fact]
    public async Task SigningOut_ReturnsToTheGreeting_AndTheNextStartStaysThere()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        await Feed.Feed.OpenAsync(app, carousel: false, shown: Offers("TutorialBubble_First_Title"));
        // Biometric sign-in was turned on at sign-in, so the greeting shows the fingerprint icon.
        await SignOutAsync(app);
        // The greeting, with the biometric sign-in turned on at the sign-in.
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", "<IconFingerprint>");

        // After a restart the app comes back to the greeting, without an automatic sign-in.
        app.Restart();
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", "<IconFingerprint>");
    }

    /// <summary>The feed shown before the sign-out is no longer the app's: a visitor's store choice opens the visitor's
    /// feed.</summary>
    [Fact]
    public async Task AfterASignOut_AVisitorsStoreChoice_OpensTheVisitorsFeed()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.Feed.OpenAsync(app, carousel: false, shown: Offers("TutorialBubble_First_Title"));
        await SignOutAsync(app);
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", Greeting("LoadingPage_SignInPage_Skip"));
        app.Send($"tap {Greeting("LoadingPage_SignInPage_Skip")}");
        await ChooseStoreAsync(app, Feed.Feed.Store);

        // The aisle's French name comes from the server, so seeing it means the visitor's feed
        // loaded.
        var aisle = app.Server.Seed.Aisles[0].Name.Fr;
        // Waits for either an alert or the aisle, and the assertion below then rejects the alert.
        var shown = await app.WaitForEitherAsync("== Food.Pages.MasterPage", x => x.StartsWith("-- alert") || x.Contains(aisle));
        Assert.StartsWith("== Food.Pages.MasterPage", shown);
    }

    [Fact]
    public async Task ASessionTheServerNoLongerKnows_ShowsTheExpiredAlert_AndSignsOut()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // Signed out as a visitor, so only the visitor's session exists.
        await Feed.Feed.OpenAsync(app, signIn: false, carousel: false, shown: Offers("TutorialBubble_First_Title"));
        await PastTheTutorialAsync(app);
        // Clearing every session leaves the app holding a session the server no longer knows.
        lock (app.Server)
            app.Server.Sessions.Clear();

        // Opening the aisles makes a server call, which is where the unknown session surfaces.
        app.Send($"tap {Fr(GenericTextResource.ResourceManager, "Menu_Aisles")}");

        Assert.Contains(Fr(GenericTextResource.ResourceManager, "Error_SessionExpired_Message"), await app.WaitForReportAsync("alert:"));
        app.Send("ok");
        // Dismissing the alert leads to the greeting, where the visitor can skip again.
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", Greeting("LoadingPage_SignInPage_Skip"));
    }
}
