/*
 * Drives the account settings screens: switching the app to English, which must also change
 * server-requested names and persist across a restart, and opening each legal page in turn and
 * coming back to the list.
 */
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// The app's language and the legal pages, the user going through the screens from the head's start.
/// </summary>
public class SettingsJobTests
{
    [Fact]
    public async Task English_ChangesTheTextsAndTheServerCalls_AndStaysAfterARestart()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await OpenAccountAsync(app, true, Account("Settings_AccountSettings"));
        await app.TapAsync(Account("Settings_AccountSettings"), "== Food.Pages.MasterPage", "radio: off English");

        // Switching language asks for confirmation, so the tap waits for an alert report.
        await app.TapAsync("radio: off English", x => Feed.Feed.Action(x, "radio: off English").ToString(), x => x.StartsWith("-- alert:"));
        app.Send("ok");
        // The aisles' names come from the server, asked for in English now.
        var aisle = app.Server.Seed.Aisles[0].Name.En;
        // Both an app text and a server-provided aisle name must read in English.
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "Search for products", aisle);

        app.Restart();
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "Search for products", aisle);
    }

    [Fact]
    public async Task EachLegalPage_OpensItsPage()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await OpenAccountAsync(app, true, Account("Settings_Legal"));
        await app.TapAsync(Account("Settings_Legal"), "== Food.Pages.MasterPage", Account("LegalMentions_TermsOfUse"));

        // Each resource key is paired with the path its page must load.
        foreach (var (name, path) in new[] { ("LegalMentions_TermsOfUse", "conditions-d-utilisation"), ("LegalMentions_Cookies", "temoins") })
        {
            await app.TapAsync($"button: {Account(name)}", "== Food.Pages.MasterPage", $"/{path} 200: ");
            // Back returns to the legal list, recognised by its first entry, before the next pair
            // is tapped.
            await app.TapAsync("<IconLongArrowLeft>", "== Food.Pages.MasterPage", Account("LegalMentions_TermsOfUse"));
        }
    }
}
