using Food.Resources;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// Sign in, create an account, biometric sign-in and its setup, and continue without an account, each head started as
/// the README says, the user going through the screens against the stand-in.
/// </summary>
public class SignInJobTests
{
    [Theory]
    [InlineData("Valrolia")]
    [InlineData("BranoZo")]
    public async Task SigningIn_OpensTheOffers_AndTheProfileShowsTheAccount(string head)
    {
        await using var app = await HostSession.StartAsync(head);
        await Feed.Feed.OpenAsync(app, carousel: false, shown: Offers("TutorialBubble_First_Title"));

        var profile = await OpenProfileAsync(app);

        var account = app.Account();
        Assert.Contains($"{account.FirstName} {account.LastName}", profile);
        Assert.Contains(account.Email, profile);
    }

    [Fact]
    public async Task SigningInOffline_GivesTheGreetingBack_AndSigningInOnceOnlineOpensTheOffers()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);
        app.Send("network off");
        app.Send($"tap {OffersTextResource.LoadingPage_SignInPage_LogIn}");

        // The session's request fails: the greeting and its buttons are back.
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);
        app.Send("network on");
        app.Send("page");
        await Feed.Feed.OpenAsync(app, carousel: false);

        Assert.Contains(app.Server.Sessions.Values, x => x.Account == app.Account());
    }

    /// <summary>Signing up, or logging in, makes the account of a user the server does not know yet: the new user then
    /// chooses the store.</summary>
    [Theory]
    [InlineData(true)]
    [InlineData(false)]
    public async Task SigningUpOrInWithNoAccountYet_MakesANewAccountAtTheChosenStore(bool signUp)
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        // The sign-in service's user has no account on the server yet.
        lock (app.Server)
            app.Server.Accounts.Remove(app.Account());
        var button = signUp ? OffersTextResource.LoadingPage_SignInPage_SignUp : OffersTextResource.LoadingPage_SignInPage_LogIn;
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", button);
        app.Send($"tap {button}");

        // A store without a program to join: the onboarding follows the store selection.
        await ChooseStoreAsync(app, 7201);
        var seeOffers = Offers("OnboardingPage_Dortevik_SeeMyOffers");
        await app.WaitForPageAsync("== Food.Pages.Onboarding.OnboardingPage_SansDortevik", seeOffers);
        app.Send($"tap {seeOffers}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Offers("TutorialBubble_First_Title"));

        var account = app.Account();
        Assert.Equal(7201, account.StoreId);
        Assert.Contains(app.Server.Sessions.Values, x => x.Account == account);
    }

    /// <summary>A visitor makes the account from the account tab: the store list, the store, its program's invitation,
    /// the feed, then the tab shows the dashboard of that store's program (AIR MILES), and no crash is reported.</summary>
    [Fact]
    public async Task SigningUp_FromTheVisitorsAccountTab_ChoosesTheStore_AndTheTabShowsItsProgram()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        lock (app.Server)
            app.Server.Accounts.Remove(app.Account());
        var signUp = Account("LoyaltyDashboard_Anonymous_CreateAccountButton");
        await OpenAccountAsync(app, false, signUp);

        app.Send($"tap {signUp}");
        await ChooseStoreAsync(app, 7201);
        await app.TapAsync(Account("JoinProgram_AirMiles_NotInterested_Button"), "== Food.Pages.MasterPage", $"button: {Generic("Menu_Account")}");
        var invitation = string.Concat(new[] { 1, 2, 3 }.Select(x => Account($"LoyaltyDashboard_AirMiles_JoinProgram_Part{x}")));
        await app.TapAsync(Generic("Menu_Account"), "== Food.Pages.MasterPage", invitation, app.Server.Store(7201)!.Name);

        Assert.Equal(7201, app.Account().StoreId);
        Assert.DoesNotContain(app.Reported, x => x.StartsWith("-- crash report"));
    }

    [Fact]
    public async Task Biometrics_TurnOffAndOnInTheProfile_AndSignInFromTheGreeting()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.Feed.OpenAsync(app, carousel: false, shown: Offers("TutorialBubble_First_Title"));
        // Turned on at the sign-in: the device is registered with its public key.
        var device = Assert.Single(app.Server.Devices.Values, x => x.Owner == app.Account());
        await OpenProfileAsync(app);

        var on = Fr(GenericTextResource.ResourceManager, "BiometricsOption_Action_Activated");
        var off = Fr(GenericTextResource.ResourceManager, "BiometricsOption_Action_Deactivated");
        app.Send($"tap {on}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"button: {off}");
        Assert.DoesNotContain(app.Server.Devices.Values, x => x.Owner == app.Account());
        app.Send($"tap {off}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"button: {on}");
        Assert.NotEqual(device.Id, Assert.Single(app.Server.Devices.Values, x => x.Owner == app.Account()).Id);

        app.Send($"tap {Account("ProfileAndPreferences_LogOut")}");
        var greeting = await app.WaitForPageAsync("== Food.Pages.LoadingPage", Greeting("LoadingPage_SignInPage_UseOtherAccount"));
        Assert.Contains($"{app.Account().FirstName} {app.Account().LastName}", greeting);
        app.Send($"tap {Feed.Feed.Action(greeting, "<IconAccount>")}");

        Assert.Contains("Succeeded", await app.WaitForReportAsync("fingerprint:"));
        await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", app.Server.Store(Feed.Feed.Store)!.Name);
        Assert.Contains(app.Server.Sessions.Values, x => x.Account == app.Account());
    }

    [Fact]
    public async Task Skipping_OpensTheOffersOfTheChosenStore_AndTheNextStartGoesStraightIn()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        await Feed.Feed.OpenAsync(app, signIn: false, carousel: false);

        var session = Assert.Single(app.Server.Sessions.Values);
        Assert.Null(session.Account);
        Assert.Equal(Feed.Feed.Store, session.StoreId);

        app.Restart();
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"button: {Fr(GenericTextResource.ResourceManager, "Menu_Account")}");
        Assert.All(app.Server.Sessions.Values, x => Assert.Equal(Feed.Feed.Store, x.StoreId));
    }
}
