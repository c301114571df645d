using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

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
        await OpenAccountAsync(app, true, Account("Settings_ManageMyDortevikCard"));
        var card = app.Server.CardsOf(Feed.Feed.Account(app)).Single();

        await app.TapAsync(Account("Settings_ManageMyDortevikCard"), "== Food.Pages.MasterPage", card.Seed.Number);
        // The card's second button (after the one that shows it) opens the lost-or-stolen drawer; its box confirms
        // the primary card.
        var deactivate = Account("ManageMyCard_Dortevik_DeactivateCard");
        await app.TapAsync(card.Seed.Number, x => (Feed.Feed.Action(x, $"button: {card.Seed.Number}") + 1).ToString(), x => x.Contains(deactivate));
        await app.TapAsync(deactivate, x => (Feed.Feed.Action(x, deactivate) - 1).ToString(), x => x.Contains("button: ✓"));
        var notMember = await app.TapAsync(deactivate, "== Food.Pages.MasterPage", Account("LoyaltyDashboard_ThunderBucks_AlreadyHaveCard"));

        Assert.Equal("STOLEN", card.Status);
        Assert.DoesNotContain(Account("Settings_ManageMyDortevikCard"), notMember);
    }
}
