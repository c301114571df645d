/*
 * Walks the profile screens from a signed-in start and checks what each action produces: a web
 * view of the profile, the e-receipt consent stored on the server and read back, and a browser
 * report for need help.
 */
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// Profile and preferences, the electronic-receipt consent and need help, the user going through
/// the screens from the head's start.
/// </summary>
public class ProfileJobTests
{
    [Fact]
    public async Task ContactInfo_OpensTheSignInsProfilePageOnThisMachine()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.Feed.OpenAsync(app, carousel: false, shown: Offers("TutorialBubble_First_Title"));
        await OpenProfileAsync(app);

        // Contact info opens a web view, and its text is returned for the checks below.
        var page = await app.TapAsync($"button: {Account("ProfileAndPreferences_ContactInfo")}", "== Food.Pages.MasterPage", "web view: ");

        // "/fr" in the path matches the app's French language.
        Assert.Contains("/profile/fr?", page);
        Assert.Contains(Feed.Feed.Account(app).Email, page);
    }

    [Fact]
    public async Task TheReceiptsBox_SetsTheConsentAtTheServer_AndShowsTheSavedState()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        await Feed.Feed.OpenAsync(app, carousel: false, shown: Offers("TutorialBubble_First_Title"));
        await OpenProfileAsync(app);
        var ereceipts = $"button: {Account("ProfileAndPreferences_Ereceipts")}";
        var receipts = await app.TapAsync(ereceipts, "== Food.Pages.MasterPage", Account("Ereceipt_SavePreferences"));
        // The seeded account starts with consent on, so the box is shown checked.
        Assert.Contains("[1] button: ✓", receipts);

        // The box's tap area is the action after its check mark.
        await app.TapAsync("[1] button: ✓", _ => "2", x => x.Contains("[1] button: \n"));
        // Saving returns to the profile, whose e-receipts button is awaited.
        await app.TapAsync(Account("Ereceipt_SavePreferences"), "== Food.Pages.MasterPage", ereceipts);
        // The server's account, not just the screen, now has the consent off.
        Assert.False(Feed.Feed.Account(app).Ereceipt);

        // Reopening shows the box unchecked, so the saved state is read back.
        receipts = await app.TapAsync(ereceipts, "== Food.Pages.MasterPage", Account("Ereceipt_SavePreferences"));
        Assert.Contains("[1] button: \n", receipts);
    }

    [Fact]
    public async Task NeedHelp_OpensTheHelpPageInTheBrowser()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await OpenAccountAsync(app, true, Generic("NeedHelp"));

        var opened = await app.TapAsync($"button: {Generic("NeedHelp")}", x => Feed.Feed.Action(x, $"button: {Generic("NeedHelp")}").ToString(), x => x.StartsWith("-- browser:"));

        // Need help reports a browser opening instead of loading a page in the app.
        Assert.Contains("browser: opens https://www.grocer.example/", opened);
    }
}
