using Food.Resources;
using Food.Services.Implementations;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// The paths the server's refusals take in the account jobs: terms not yet accepted at sign-in, an account
/// that can't be deleted, and a signed-in session the server forgot, which the app renews without a word.
/// </summary>
public class AccountRulesTests
{
    [Fact]
    public async Task TermsNotYetAccepted_OpenInTheBrowser_AndTheGreetingComesBack()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        lock (app.Server)
            app.Account().TermsAccepted = false;
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_LogIn);
        app.Send($"tap {OffersTextResource.LoadingPage_SignInPage_LogIn}");

        Assert.Contains($"/terms", await app.WaitForReportAsync("browser: opens"));
        // The greeting's hide, cut short by its return, leaves it shown: the page is asked for.
        app.Send("page");
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_SignUp);
        Assert.DoesNotContain(app.Server.Sessions.Values, x => x.Account != null);
    }

    [Fact]
    public async Task AnOrderOnItsWay_KeepsTheAccount_WithTheServersMessage()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        await Feed.Feed.OpenAsync(app, carousel: false, shown: Offers("TutorialBubble_First_Title"));
        lock (app.Server)
            app.Account().Orders[0].Status = "IN_DELIVERY";

        await DeleteAsync(app);

        await app.WaitForPageAsync("== Food.Pages.MasterPage", "An order on its way keeps the account from being deleted");
        Assert.Contains(app.Server.Accounts, x => x.Token == FakeSsoService.FakeAccessToken);
    }

    [Fact]
    public async Task ASignedInSessionTheServerForgot_IsRenewedWithoutAnAlert()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        await Feed.Feed.OpenAsync(app, carousel: false, shown: Offers("TutorialBubble_First_Title"));
        await PastTheTutorialAsync(app);
        lock (app.Server)
            app.Server.Sessions.Clear();

        app.Send($"tap {Fr(GenericTextResource.ResourceManager, "Menu_Aisles")}");

        await app.WaitForPageAsync("== Food.Pages.MasterPage", app.Server.Seed.Aisles[0].Name.Fr);
        Assert.DoesNotContain(app.Reported, x => x.StartsWith("-- alert:"));
        Assert.Contains(app.Server.Sessions.Values, x => x.Account == app.Account());
    }
}
