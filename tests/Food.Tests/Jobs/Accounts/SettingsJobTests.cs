using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.AccountTab;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// Jobs M37 (the app's language) and M38 (the legal pages), the user going through the screens from the head's start.
/// </summary>
public class SettingsJobTests
{
    [Fact]
    public async Task English_ChangesTheTextsAndTheServerCalls_AndStaysAfterARestart()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var dashboard = await OpenAsync(app, true, A("Settings_AccountSettings"));
        var settings = await app.TapAsync(dashboard, A("Settings_AccountSettings"), "== Food.Pages.MasterPage", "radio: off English");

        settings = await app.SettledAsync(settings);
        app.Send($"tap {Feed.Feed.Action(settings, "radio: off English")}");
        await app.WaitForReportAsync("alert:");
        app.Send("ok");
        // The aisles' names come from the server, asked for in English now.
        var aisle = app.Server.Seed.Aisles[0].Name.En;
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "Search for products", aisle);

        app.Restart();
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "Search for products", aisle);
    }

    [Fact]
    public async Task EachLegalPage_OpensItsPage()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var dashboard = await OpenAsync(app, true, A("Settings_Legal"));
        var legal = await app.TapAsync(dashboard, A("Settings_Legal"), "== Food.Pages.MasterPage", A("LegalMentions_TermsOfUse"));

        foreach (var (name, path) in new[] { ("LegalMentions_TermsOfUse", "conditions-d-utilisation"), ("LegalMentions_Cookies", "temoins") })
        {
            var page = await app.TapAsync(legal, $"button: {A(name)}", "== Food.Pages.MasterPage", $"/{path} 200: ");
            legal = await app.TapAsync(page, "<IconClose>", "== Food.Pages.MasterPage", A("LegalMentions_TermsOfUse"));
        }
    }
}
