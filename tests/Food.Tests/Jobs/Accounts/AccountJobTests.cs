using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.AccountTab;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// Jobs M25 (the account dashboards, chosen by the account's loyalty state at the stand-in) and M31 (a lost or stolen
/// card), the user going through the screens from the head's start.
/// </summary>
public class AccountJobTests
{
    [Fact]
    public async Task AMember_ReportsTheLastCardStolen_AndIsThenInvitedToJoin()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var dashboard = await OpenAsync(app, true, A("Settings_ManageMyDortevikCard"));
        var card = app.Server.CardsOf(Feed.Feed.Account(app)).Single();

        var manage = await app.TapAsync(dashboard, A("Settings_ManageMyDortevikCard"), "== Food.Pages.MasterPage", card.Seed.Number);
        // The card's second button (after the one that shows it) opens the lost-or-stolen drawer; its box confirms
        // the primary card.
        manage = await app.SettledAsync(manage);
        app.Send($"tap {Feed.Feed.Action(manage, $"button: {card.Seed.Number}") + 1}");
        var drawer = await app.WaitForPageAsync("== Food.Pages.MasterPage", A("ManageMyCard_Dortevik_DeactivateCard"));
        drawer = await app.SettledAsync(drawer);
        app.Send($"tap {Feed.Feed.Action(drawer, A("ManageMyCard_Dortevik_DeactivateCard")) - 1}");
        await Task.Delay(500);
        var notMember = await app.TapAsync(drawer, A("ManageMyCard_Dortevik_DeactivateCard"), "== Food.Pages.MasterPage", A("LoyaltyDashboard_ThunderBucks_AlreadyHaveCard"));

        Assert.Equal("STOLEN", card.Status);
        Assert.DoesNotContain(A("Settings_ManageMyDortevikCard"), notMember);
    }
}
