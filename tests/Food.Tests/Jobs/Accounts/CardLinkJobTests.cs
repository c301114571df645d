/*
 * Drives the app through linking loyalty cards on the add-card page and checks the server's card
 * records afterwards. Two helpers take a signed-in session to the card-number step, or further, to
 * a profile step whose postal code has been emptied. Each test starts a head and clears the Owner
 * of the account's single seeded card. It then types into entries found in the page text each step
 * returns, and asserts on the server's Owner fields. The AirMiles tests run on Valrolia at store
 * 7201, and the ThunderBucks and Dortevik tests run on BranoZo.
 */
using Food.Resources;
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// Linking an AirMiles card, its balance on the card view and unlinking it, on the head that offers AirMiles
/// (BranoZo's environment turns AirMiles off), at a store of the AirMiles program, and linking a Dortevik or a
/// ThunderBucks card, signed in with the seeded account once its own card is released at the stand-in.
/// </summary>
public class CardLinkJobTests
{
    /// <summary>
    /// Page header that every step of the card link stays on, so each wait after a tap in this file
    /// matches on it.
    /// </summary>
    const string Page = "== Food.Pages.Account.AddCardPage";

    /// <summary>Signed in, the store chosen, its program's invitation to join taken by <paramref name="link"/>: the
    /// card-number step.</summary>
    static async Task<string> LinkCardStepAsync(HostSession app, long storeId, string link)
    {
        // The greeting must show its skip button before the log-in tap is sent, or the tap could
        // reach the page before it is built.
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);
        app.Send($"tap {OffersTextResource.LoadingPage_SignInPage_LogIn}");
        // The store's name is both the text waited for in the list and the text tapped to open its
        // details; the null-forgiving operator assumes the id is seeded.
        var store = app.Server.Store(storeId)!.Name;
        await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", store);
        await app.TapAsync(store, "== Food.Pages.Stores.StoreSelectionPage", Account("StoreDetails_SelectButton"));
        await app.TapAsync($"button: {Account("StoreDetails_SelectButton")}", "== Food.Pages.Onboarding.JoinProgramPage", link);
        // Returns the page text of the card-number step so callers can locate the card-number
        // entry in it.
        return await app.TapAsync(link, Page, Account("AddCard_CardNumber"));
    }

    /// <summary>The card-number step of <see cref="LinkCardStepAsync"/> given <paramref name="cardNumber"/>, then the
    /// profile step, prefilled with the card holder's <paramref name="postalCode"/>, once its postal code is emptied.</summary>
    static async Task EmptiedPostalCodeStepAsync(HostSession app, long storeId, string link, string cardNumber, string postalCode)
    {
        var step1 = await LinkCardStepAsync(app, storeId, link);
        // Feed.Feed.Action finds, in the step's page text, the entry labelled with the card-number
        // label; the command types the number into that entry.
        app.Send($"type {Feed.Feed.Action(step1, $"({Account("AddCard_CardNumber")})")} {cardNumber}");
        await app.WaitForPageAsync(Page, cardNumber);
        // The profile step is awaited only once the holder's postal code appears prefilled, so the
        // emptying below acts on a filled entry.
        var step2 = await app.TapAsync($"button: {Account("Button_Continue")}", Page, Account("AddCard_MyPostalCode"), postalCode);
        // A type command with no text empties the entry.
        app.Send($"type {Feed.Feed.Action(step2, $"({Account("AddCard_MyPostalCode")})")}");
        // Two spaces after "entry:" mean an empty value before the label, which confirms that the
        // postal code was cleared.
        await app.WaitForPageAsync(Page, $"entry:  ({Account("AddCard_MyPostalCode")})");
    }

    [Fact]
    public async Task AnAirMilesCard_IsLinkedAfterThePostalCodeIsMended_ShowsItsBalance_AndIsUnlinked()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var account = Feed.Feed.Account(app);
        // Single throws unless the account has exactly one card, and clearing its Owner frees the
        // account to take the card linked below.
        app.Server.CardsOf(account).Single().Owner = null;
        var airMiles = app.Server.Cards.Single(x => x.Seed.Number == "80011112222");

        var step1 = await LinkCardStepAsync(app, 7201, Account("JoinProgram_AirMiles_LinkCard_Button"));

        app.Send($"type {Feed.Feed.Action(step1, $"({Account("AddCard_CardNumber")})")} 8001 111 2222");
        await app.WaitForPageAsync(Page, "8001 111 2222");
        // The stand-in fills the profile step with the card holder's address; a wrong postal code is refused.
        var step2 = await app.TapAsync($"button: {Account("Button_Continue")}", Page, Account("AddCard_MyPostalCode"), "H2X 1A2");
        app.Send($"type {Feed.Feed.Action(step2, $"({Account("AddCard_MyPostalCode")})")} H2X 1A3");
        await app.WaitForPageAsync(Page, "H2X 1A3");
        // H2X 1A3 differs from the prefilled H2X 1A2 by one character, enough for the join to be
        // refused with the mismatch message while the page stays.
        step2 = await app.TapAsync(Account("AddCard_AirMiles_JoinTheProgram"), Page, "Le code postal ne correspond pas à celui de la carte");

        // The address entry looks the address up at the address stand-in; the suggestion chosen fills the fields.
        app.Send($"type {Feed.Feed.Action(step2, $"({Account("AddCard_AirMiles_Profile_Address")})")} 102 rue Pr");
        // The address entry offers the suggestion only after part of the street is typed, so the
        // wait is on the suggestion's city and postal-code line.
        await app.WaitForPageAsync(Page, "Montréal, QC H2X 1A2");
        await app.TapAsync("button: 102 rue Principale", Page, "102 rue Principale (", "H2X 1A2 (");
        // Once both the address and the H2X 1A2 postal code are filled in, the join succeeds and
        // the app leaves the add-card page for onboarding.
        await app.TapAsync(Account("AddCard_AirMiles_JoinTheProgram"), "== Food.Pages.Onboarding");
        Assert.Equal(account, airMiles.Owner);

        // Sends a tap on the onboarding page's first action.
        app.Send("tap 1");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Offers("TutorialBubble_First_Title"));
        await PastTheTutorialAsync(app);
        // The expected balance: 475 / 95 = 5 blocks, times 10 $ = 50 $.
        await app.TapAsync(Generic("Menu_Account"), "== Food.Pages.MasterPage", Account("Settings_ManageMyCard"));
        // 475 cash miles at 95 miles for 10 $. The card picture is the dashboard's first action.
        await app.TapAsync(Account("Settings_ManageMyCard"), _ => "1", x => x.Contains("barcode: CODE_128 80011112222") && x.Contains(Account("CardView_AirMiles_Balance")) && x.Contains("50 $"));

        await app.TapAsync(Account("Settings_ManageMyCard"), "== Food.Pages.MasterPage", Account("ManageMyCard_AirMiles_RemoveCard"));
        // Removal asks for confirmation, so the tap waits for an alert report rather than a page.
        await app.TapAsync(Account("ManageMyCard_AirMiles_RemoveCard"), x => Feed.Feed.Action(x, Account("ManageMyCard_AirMiles_RemoveCard")).ToString(), x => x.StartsWith("-- alert:"));
        app.Send("ok");
        // Unlinking happens after the alert is confirmed, so Owner is polled up to 50 times at 100
        // ms, about 5 seconds, and the loop stops as soon as it is null.
        for (var i = 0; i < 50 && airMiles.Owner != null; i++)
            await Task.Delay(100);
        Assert.Null(airMiles.Owner);
    }

    [Fact]
    public async Task AnAirMilesCard_WithThePostalCodeEmptied_SaysItIsRequired_AndTheAddressSuggestionMendsIt()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var account = Feed.Feed.Account(app);
        app.Server.CardsOf(account).Single().Owner = null;
        await EmptiedPostalCodeStepAsync(app, 7201, Account("JoinProgram_AirMiles_LinkCard_Button"), "8001 111 2222", "H2X 1A2");

        // An empty postal code shows the required message, found under the Dortevik key even on
        // this AirMiles page.
        var step2 = await app.TapAsync(Account("AddCard_AirMiles_JoinTheProgram"), Page, Account("AddCard_Dortevik_Profile_PostalCode_Required"));

        // The view still answers: the address suggestion, tapped by its text, fills the postal code, and the card links.
        app.Send($"type {Feed.Feed.Action(step2, $"({Account("AddCard_AirMiles_Profile_Address")})")} 102 rue Pr");
        await app.WaitForPageAsync(Page, "Montréal, QC H2X 1A2");
        // Here the suggestion is tapped by its text alone, not through a button action, and the
        // fields still fill.
        app.Send("tap 102 rue Principale");
        await app.WaitForPageAsync(Page, "102 rue Principale (", "H2X 1A2 (");
        await app.TapAsync(Account("AddCard_AirMiles_JoinTheProgram"), "== Food.Pages.Onboarding");
        Assert.Equal(account, app.Server.Cards.Single(x => x.Seed.Number == "80011112222").Owner);
    }

    [Fact]
    public async Task AThunderBucksCard_WithThePostalCodeEmptied_SaysItIsRequired()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        app.Server.CardsOf(Feed.Feed.Account(app)).Single().Owner = null;
        // Store 7202 takes the ThunderBucks join path, and its holder's prefilled postal code is
        // M5V 2T6.
        await EmptiedPostalCodeStepAsync(app, 7202, Account("JoinProgram_ThunderBucks_LinkCard_Button"), "4 00000 00001", "M5V 2T6");

        await app.TapAsync(Account("AddCard_ThunderBucks_JoinTheProgram"), Page, Account("AddCard_Dortevik_Profile_PostalCode_Required"));
    }

    [Fact]
    public async Task ADortevikCard_IsLinkedThroughItsThreeSteps_AndTheEnrolmentIsConfirmed()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        var account = Feed.Feed.Account(app);
        app.Server.CardsOf(account).Single().Owner = null;
        var dortevik = app.Server.Cards.Single(x => x.Seed.Number == "606171100000000000029");

        // Feed.Feed.Store is the store whose program offers the Dortevik link.
        var step1 = await LinkCardStepAsync(app, Feed.Feed.Store, Account("JoinProgram_Dortevik_LinkCard_Button"));
        app.Send($"type {Feed.Feed.Action(step1, $"({Account("AddCard_CardNumber")})")} {dortevik.Seed.Number}");
        await app.WaitForPageAsync(Page, dortevik.Seed.Number);
        // The postal-code step has no prefilled value to wait for, unlike the other programs'
        // steps, so H2J 2B2 is typed in fresh.
        var step2 = await app.TapAsync($"button: {Account("Button_Continue")}", Page, Account("AddCard_MyPostalCode"));
        app.Send($"type {Feed.Feed.Action(step2, $"({Account("AddCard_MyPostalCode")})")} H2J 2B2");
        await app.WaitForPageAsync(Page, "H2J 2B2");
        // A third step, for the mobile phone, follows here before joining.
        var step3 = await app.TapAsync($"button: {Account("Button_Continue")}", Page, Account("AddCard_Dortevik_JoinTheProgram"));
        app.Send($"type {Feed.Feed.Action(step3, $"({Account("AddCard_Dortevik_Profile_MobilePhone")})")} 514 555 0199");
        await app.WaitForPageAsync(Page, "514 555 0199");

        // Success shows a separate confirmation page rather than returning to onboarding.
        await app.TapAsync(Account("AddCard_Dortevik_JoinTheProgram"), "== Food.Views.AccountViews.ConfirmationCardLinkPage_Dortevik", Account("ConfirmationCardLinkPage_EnrollmentCompleteDortevik"));

        Assert.Equal(account, dortevik.Owner);
    }

    [Fact]
    public async Task TheAirMilesSignIn_ShowsTheBalanceOnTheCardView_AgainAfterARestart()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var account = Feed.Feed.Account(app);
        app.Server.CardsOf(account).Single().Owner = null;
        // The AirMiles card is given to the account directly on the server, and the next line sets
        // program 2 and store 7201, so the app opens already linked.
        app.Server.Cards.Single(x => x.Seed.Number == "80012345678").Owner = account;
        (account.LoyaltyProgram, account.StoreId) = (2, 7201);
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);
        app.Send($"tap {OffersTextResource.LoadingPage_SignInPage_LogIn}");
        await ChooseStoreAsync(app, 7201);
        await app.TapAsync(Offers("OnboardingPage_Dortevik_SeeMyOffers"), "== Food.Pages.MasterPage", Offers("TutorialBubble_First_Title"));
        await PastTheTutorialAsync(app);
        var show = Account("CardView_AirMiles_DisplayBalance");
        // 950 cash miles at 95 miles for 10 $. The card picture is the dashboard's first action.
        static async Task<string> CardViewAsync(HostSession app, string shown)
        {
            // Opens the account tab and then the card view through its first action, returning the
            // card view's text for the caller's checks.
            await app.TapAsync(Generic("Menu_Account"), "== Food.Pages.MasterPage", Account("Settings_ManageMyCard"));
            return await app.TapAsync(Account("Settings_ManageMyCard"), _ => "1", x => x.Contains("barcode: CODE_128 80012345678") && x.Contains(shown));
        }
        await CardViewAsync(app, $"button: {show}");

        // Before signing in, the balance shows only as a button, which opens the AIR MILES sign-in
        // page.
        await app.TapAsync($"button: {show}", "== Food.Pages.MasterPage", "/air-miles 200: ", "Sign in to AIR MILES");
        await app.TapAsync("button: Sign in to AIR MILES", "== Food.Pages.MasterPage", "950 cash");
        // After sign-in, 950 / 95 = 10 blocks, times 10 $ = 100 $, shown on the card view reached
        // with the back arrow.
        var card = await app.TapAsync("button: <IconLongArrowLeft>", "== Food.Pages.MasterPage", "barcode: CODE_128 80012345678", "100 $");
        // Once the balance is shown, the button offering to display it is gone.
        Assert.DoesNotContain(show, card);

        // After the restart, the balance and the missing button show that the signed-in state
        // outlives the process.
        app.Restart();
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"button: {Generic("Menu_Account")}");
        card = await CardViewAsync(app, "100 $");
        Assert.DoesNotContain(show, card);
    }
}
