using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.AccountTab;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// Jobs M33 (profile and preferences), M34 (electronic-receipt consent) and M40 (need help), the user going through
/// the screens from the head's start.
/// </summary>
public class ProfileJobTests
{
    [Fact]
    public async Task ContactInfo_OpensTheSignInsProfilePageOnThisMachine()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var dashboard = await OpenAsync(app, true, A("Settings_ProfileAndPreferences"));
        var profile = await app.TapAsync(dashboard, A("Settings_ProfileAndPreferences"), "== Food.Pages.MasterPage", A("ProfileAndPreferences_ContactInfo"));

        var page = await app.TapAsync(profile, $"button: {A("ProfileAndPreferences_ContactInfo")}", "== Food.Pages.MasterPage", "web view: ");

        Assert.Contains("/profile/fr?", page);
        Assert.Contains(Feed.Feed.Account(app).Email, page);
    }

    [Fact]
    public async Task TheReceiptsBox_SetsTheConsentAtTheServer_AndShowsTheSavedState()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        var dashboard = await OpenAsync(app, true, A("Settings_ProfileAndPreferences"));
        var profile = await app.TapAsync(dashboard, A("Settings_ProfileAndPreferences"), "== Food.Pages.MasterPage", A("ProfileAndPreferences_Ereceipts"));
        var receipts = await app.TapAsync(profile, $"button: {A("ProfileAndPreferences_Ereceipts")}", "== Food.Pages.MasterPage", A("Ereceipt_SavePreferences"));
        Assert.Contains("[1] button: ✓", receipts);

        // The box's tap area is the action after its check mark.
        await app.SettledAsync(receipts);
        app.Send("tap 2");
        receipts = await app.WaitForPageAsync("== Food.Pages.MasterPage", "[1] button: \n");
        profile = await app.TapAsync(receipts, A("Ereceipt_SavePreferences"), "== Food.Pages.MasterPage", A("ProfileAndPreferences_Ereceipts"));
        Assert.False(Feed.Feed.Account(app).Ereceipt);

        receipts = await app.TapAsync(profile, $"button: {A("ProfileAndPreferences_Ereceipts")}", "== Food.Pages.MasterPage", A("Ereceipt_SavePreferences"));
        Assert.Contains("[1] button: \n", receipts);
    }

    [Fact]
    public async Task NeedHelp_OpensTheHelpPageInTheBrowser()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var dashboard = await OpenAsync(app, true, G("NeedHelp"));

        app.Send($"tap {Feed.Feed.Action(dashboard, $"button: {G("NeedHelp")}")}");

        Assert.Contains("browser: opens https://www.grocer.example/", await app.WaitForReportAsync("browser:"));
    }
}
