using System.Text;
using System.Text.RegularExpressions;
using Food.Resources;
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// The account dashboards (chosen by the account's loyalty state at the stand-in), the loyalty card, adding it to a
/// wallet and a lost or stolen card, the user going through the screens from the head's start.
/// </summary>
public class AccountJobTests
{
    /// <summary>The account's program (Dortevik) picks both dashboards: its points and cards, then its invitation.</summary>
    [Fact]
    public async Task AMember_ReportsTheLastCardStolen_AndIsThenInvitedToJoin()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var member = await OpenAccountAsync(app, true, Account("Settings_ManageMyDortevikCard"));
        var card = app.Server.CardsOf(Feed.Feed.Account(app)).Single();

        await app.TapAsync(Account("Settings_ManageMyDortevikCard"), "== Food.Pages.MasterPage", card.Seed.Number);
        // The card's second button (after the one that shows it) opens the lost-or-stolen drawer; its box confirms
        // the primary card.
        var deactivate = Account("ManageMyCard_Dortevik_DeactivateCard");
        await app.TapAsync(card.Seed.Number, x => (Feed.Feed.Action(x, $"button: {card.Seed.Number}") + 1).ToString(), x => x.Contains(deactivate));
        await app.TapAsync(deactivate, x => (Feed.Feed.Action(x, deactivate) - 1).ToString(), x => x.Contains("button: ✓"));
        var notMember = await app.TapAsync(deactivate, "== Food.Pages.MasterPage", Account("AccountOverview_ExistingCardLinkIt"));

        Assert.Equal("STOLEN", card.Status);
        Assert.DoesNotContain(Account("Settings_ManageMyDortevikCard"), notMember);
        Assert.Contains(Account("AccountOverview_JoinDortevikProgram"), notMember);
        Assert.DoesNotContain("ThunderBucks", member + notMember);
    }

    /// <summary>An AirMiles account's tab is its program's: with no card, the invitation to collect AIR MILES; once its
    /// card is linked at the stand-in and the app started again, its cash rewards and its card's picture, which opens
    /// the AirMiles card. Neither shows ThunderBucks.</summary>
    [Fact]
    public async Task AnAirMilesAccount_IsInvitedToCollectAirMiles_AndWithItsCard_SeesItsCashRewardsAndCard()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var account = Feed.Feed.Account(app);
        var invitation = string.Concat(new[] { 1, 2, 3 }.Select(x => Account($"LoyaltyDashboard_AirMiles_JoinProgram_Part{x}")));
        var notMember = await OpenNonMemberAccountAsync(app, 2, 7201, "AirMiles", invitation, Account("LoyaltyDashboard_AirMiles_AlreadyHaveCard"));

        app.Server.Cards.Single(x => x.Seed.Number == "80087654321").Owner = account;
        app.Restart();
        await app.WaitForPageAsync("== Food.Pages.MasterPage");
        var member = await app.TapAsync(Generic("Menu_Account"), "== Food.Pages.MasterPage", Account("LoyaltyDashboard_AirMiles_AirMilesCashRewards"));
        var card = await app.TapAsync(Account("LoyaltyDashboard_AirMiles_AirMilesCashRewards"), x => Feed.Feed.Action(x, "button:").ToString(), x => x.Contains("barcode: CODE_128 80087654321"));

        Assert.Contains(Account("CardView_AirMiles_Title"), card);
        Assert.DoesNotContain(invitation, member);
        Assert.DoesNotContain("ThunderBucks", notMember + member);
    }

    /// <summary>The tab follows the user's program: a Dortevik account with no card that chooses a store of the AirMiles
    /// program from the tab's store item is then invited to collect AIR MILES, no longer to join Dortevik.</summary>
    [Fact]
    public async Task ANonMember_WhoChoosesAStoreOfAnotherProgram_IsInvitedToThatProgram()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var store = app.Server.Store(Feed.Feed.Store)!.Name;
        var dortevik = await OpenNonMemberAccountAsync(app, 1, Feed.Feed.Store, "Dortevik", Account("AccountOverview_JoinDortevikProgram"), store);

        app.Send($"tap {Feed.Feed.Action(dortevik, store)}");
        await ChooseStoreAsync(app, 7201);
        var invitation = string.Concat(new[] { 1, 2, 3 }.Select(x => Account($"LoyaltyDashboard_AirMiles_JoinProgram_Part{x}")));
        var tab = await app.WaitForPageAsync("== Food.Pages.MasterPage", app.Server.Store(7201)!.Name);

        Assert.Contains(invitation, tab);
        Assert.DoesNotContain(Account("AccountOverview_JoinDortevikProgram"), tab);
    }

    /// <summary>A ThunderBucks account with no card is invited to join; its settings item reads its title over its
    /// description, as the other dashboards' do.</summary>
    [Fact]
    public async Task AThunderBucksNonMember_SeesTheSettingsItemsDescription()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var tab = await OpenNonMemberAccountAsync(app, 3, 7202, "ThunderBucks", Account("LoyaltyDashboard_ThunderBucks_AlreadyHaveCard"));

        Assert.Contains($"{Account("Settings_AccountSettings")} | {Account("Settings_AccountSettings_Description")}", tab);
    }

    /// <summary>From the head's start, the seeded account without its card and of the stand-in's program
    /// <paramref name="program"/>, signed in at <paramref name="store"/>, past the invitation to join that program
    /// (<paramref name="name"/>'s Not interested), the onboarding and the tutorial, to the account tab showing
    /// <paramref name="shown"/>.</summary>
    static async Task<string> OpenNonMemberAccountAsync(HostSession app, int program, long store, string name, params string[] shown)
    {
        var account = Feed.Feed.Account(app);
        app.Server.CardsOf(account).Single().Owner = null;
        (account.LoyaltyProgram, account.StoreId) = (program, store);
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_LogIn);
        app.Send($"tap {OffersTextResource.LoadingPage_SignInPage_LogIn}");
        await ChooseStoreAsync(app, store);
        var seeOffers = Offers("OnboardingPage_Dortevik_SeeMyOffers");
        await app.TapAsync(Account($"JoinProgram_{name}_NotInterested_Button"), "== Food.Pages.Onboarding.OnboardingPage_Dortevik", seeOffers);
        app.Send($"tap {seeOffers}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Offers("TutorialBubble_First_Title"));
        await PastTheTutorialAsync(app);
        return await app.TapAsync(Generic("Menu_Account"), "== Food.Pages.MasterPage", shown);
    }

    /// <summary>From the head's start to the card view of the account's card, from the cards the account tab manages.</summary>
    static async Task<(string Card, string Page)> OpenCardAsync(HostSession app, string shown)
    {
        await OpenAccountAsync(app, true, Account("Settings_ManageMyDortevikCard"));
        var card = app.Server.CardsOf(Feed.Feed.Account(app)).Single().Seed.Number;
        await app.TapAsync(Account("Settings_ManageMyDortevikCard"), "== Food.Pages.MasterPage", card);
        return (card, await app.TapAsync($"button: {card}", "== Food.Pages.MasterPage", shown));
    }

    [Fact]
    public async Task TheCardView_ShowsTheCardsBarcodeAtFullBrightness_AndTurningTheDeviceShowsItFullScreen()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // A device report may have been read while the test waited for a page.
        Task ReportedAsync(string text) => app.Reported.Any(x => x.Contains(text)) ? Task.CompletedTask : app.WaitForReportAsync(text);
        var (card, page) = await OpenCardAsync(app, "barcode: CODE_128 ");

        Assert.Contains($"barcode: CODE_128 {card}", page);
        await ReportedAsync("screen: brightness at its maximum");
        await app.TapAsync("<IconLongArrowLeft>", "== Food.Pages.MasterPage", Account("Settings_ManageMyDortevikCard"));
        await ReportedAsync("screen: brightness restored");
        app.Send("rotate 180");
        Assert.Contains($"barcode: CODE_128 {card}", await app.WaitForPageAsync("== Food.Pages.FullScreenCardPage"));
        app.Send("rotate 0");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Account("Settings_ManageMyDortevikCard"));
    }

    [Fact]
    public async Task TheCardsWalletButton_OpensTheServersGooglePassOfTheCard()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        const string wallet = "image: android_addwallet_fr.svg";
        var (card, _) = await OpenCardAsync(app, wallet);

        // The wallet button shows its image only; its action is the one before it.
        var opened = await app.TapAsync(wallet, x => Feed.Feed.ActionBefore(x, wallet).ToString(), x => x.StartsWith("-- browser:"));

        var pass = Regex.Match(opened, "https://pay.google.com/gp/v/save/([^?]+)").Groups[1].Value.Replace('-', '+').Replace('_', '/');
        Assert.Contains(card, Encoding.UTF8.GetString(Convert.FromBase64String(pass.PadRight((pass.Length + 3) / 4 * 4, '='))));
    }
}
