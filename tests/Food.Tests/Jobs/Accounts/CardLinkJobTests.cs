using Food.Resources;
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.AccountTab;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// Jobs M28 (link an AirMiles card), M32 (its balance on the card view) and M30 (unlink it) on the head that offers
/// AirMiles (BranoZo's environment turns AirMiles off), at a store of the AirMiles program, signed in with the seeded
/// account once its own card is released at the stand-in.
/// </summary>
public class CardLinkJobTests
{
    const string Page = "== Food.Pages.Account.AddCardPage";

    [Fact]
    public async Task AnAirMilesCard_IsLinkedAfterThePostalCodeIsMended_ShowsItsBalance_AndIsUnlinked()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var account = Feed.Feed.Account(app);
        app.Server.CardsOf(account).Single().Owner = null;
        var airMiles = app.Server.Cards.Single(x => x.Seed.Number == "80011112222");

        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);
        app.Send($"tap {OffersTextResource.LoadingPage_SignInPage_LogIn}");
        var store = app.Server.Store(7201)!.Name;
        var stores = await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", store);
        var details = await app.TapAsync(stores, store, "== Food.Pages.Stores.StoreSelectionPage", A("StoreDetails_SelectButton"));
        var join = await app.TapAsync(details, $"button: {A("StoreDetails_SelectButton")}", "== Food.Pages.Onboarding.JoinProgramPage", A("JoinProgram_AirMiles_LinkCard_Button"));
        var step1 = await app.TapAsync(join, A("JoinProgram_AirMiles_LinkCard_Button"), Page, A("AddCard_CardNumber"));

        app.Send($"type {Feed.Feed.Action(step1, $"({A("AddCard_CardNumber")})")} 8001 111 2222");
        step1 = await app.WaitForPageAsync(Page, "8001 111 2222");
        // The stand-in fills the profile step with the card holder's address; a wrong postal code is refused.
        var step2 = await app.TapAsync(step1, $"button: {A("Button_Continue")}", Page, A("AddCard_MyPostalCode"), "H2X 1A2");
        app.Send($"type {Feed.Feed.Action(step2, $"({A("AddCard_MyPostalCode")})")} H2X 1A3");
        step2 = await app.WaitForPageAsync(Page, "H2X 1A3");
        step2 = await app.TapAsync(step2, A("AddCard_AirMiles_JoinTheProgram"), Page, "Le code postal ne correspond pas à celui de la carte");

        // The address entry looks the address up at the address stand-in; the suggestion chosen fills the fields.
        app.Send($"type {Feed.Feed.Action(step2, $"({A("AddCard_AirMiles_Profile_Address")})")} 102 rue Pr");
        step2 = await app.WaitForPageAsync(Page, "Montréal, QC H2X 1A2");
        step2 = await app.TapAsync(step2, "button: 102 rue Principale", Page, "102 rue Principale (", "H2X 1A2 (");
        var onboarding = await app.TapAsync(step2, A("AddCard_AirMiles_JoinTheProgram"), "== Food.Pages.Onboarding");
        Assert.Equal(account, airMiles.Owner);

        app.Send("tap 1");
        var feed = await app.PastTheTutorialAsync(await app.WaitForPageAsync("== Food.Pages.MasterPage",
            Feed.Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_First_Title")));
        var dashboard = await app.TapAsync(feed, $"button: {G("Menu_Account")}", "== Food.Pages.MasterPage", A("Settings_ManageMyCard"));
        // 475 cash miles at 95 miles for 10 $.
        // The card picture is the dashboard's first action.
        app.Send("tap 1");
        var card = await app.WaitForPageAsync("== Food.Pages.MasterPage", "barcode: CODE_128 80011112222", A("CardView_AirMiles_Balance"), "50 $");

        var manage = await app.TapAsync(card, A("Settings_ManageMyCard"), "== Food.Pages.MasterPage", A("ManageMyCard_AirMiles_RemoveCard"));
        manage = await app.SettledAsync(manage);
        app.Send($"tap {Feed.Feed.Action(manage, A("ManageMyCard_AirMiles_RemoveCard"))}");
        await app.WaitForReportAsync("alert:");
        app.Send("ok");
        await app.WaitForPageAsync("== Food.Pages.MasterPage");
        for (var i = 0; i < 50 && airMiles.Owner != null; i++)
            await Task.Delay(100);
        Assert.Null(airMiles.Owner);
    }
}
