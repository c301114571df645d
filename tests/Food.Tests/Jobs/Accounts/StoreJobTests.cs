using Food.Resources;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// Find and choose a store, its details, directions and call (a store of another program refused), and the invitation
/// to join the store's program and the onboarding, each head started as the README says, the user going through the
/// screens.
/// </summary>
public class StoreJobTests
{
    [Fact]
    public async Task AStoreFoundByPostalCode_ShowsItsServices_DirectionsAndCall_AndIsSavedWhenChosen()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        var store = app.Server.Store(6141)!;
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_LogIn);
        app.Send($"tap {OffersTextResource.LoadingPage_SignInPage_LogIn}");
        var list = await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", store.Name);
        // A store of another program than the member's card is refused by the server, chosen or saved as the user's
        // store: the user is told so, in the app's language, and stays.
        app.Send($"tap {Feed.Feed.Action(list, app.Server.Store(7202)!.Name)}");
        await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", Account("StoreDetails_Services"));
        foreach (var button in new[] { "StoreDetails_SelectButton", "StoreDetails_SaveAsFavStore" })
        {
            var alert = await app.TapAsync(Account(button), _ => Account(button), x => x.StartsWith("-- alert:"));
            Assert.Contains("Le programme de fidélité du magasin n'est pas celui du compte", alert);
            app.Send("ok");
        }
        Assert.DoesNotContain(app.Reported, x => x.StartsWith("-- crash report"));
        var entry = Feed.Feed.Action(list, "entry:");
        app.Send($"type {entry} {store.PostalCode[..3]}");
        app.Send($"send {entry}");
        await Task.Delay(TimeSpan.FromSeconds(2));
        app.Send("page");
        list = await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", store.Name);
        Assert.Single(list.Split('\n'), x => x.Contains("tap: "));

        app.Send($"tap {Feed.Feed.Action(list, store.Name)}");
        var details = await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", Account("StoreDetails_Services"));
        app.Send($"tap {Account("StoreDetails_Services")}");
        var service = app.Server.Seed.Services.Single(x => x.Id == store.Services.Single().Id);
        await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", service.Name.Fr,
            app.Server.Seed.ServiceCategories.Single(x => x.Id == service.Category).Name.Fr);
        app.Send($"tap {Account("StoreDetails_GetDirectionsButton")}");
        Assert.Contains($"map: {store.Name} at {store.CivicAddress} {store.Street} {store.City}", await app.WaitForReportAsync("map:"));
        app.Send($"tap {Account("StoreDetails_CallMyStoreButton")}");
        Assert.EndsWith($"dials {string.Concat(store.Phone.Where(char.IsDigit))}", await app.WaitForReportAsync("phone:"));

        // The details' button that goes back to the list reads as the list's purpose, and the store is chosen again.
        var chooseAgain = Account("StoreSelectionPage_Title");
        app.Send($"tap {chooseAgain}");
        list = await app.WaitForPageAsync($"== Food.Pages.Stores.StoreSelectionPage {chooseAgain}", $"tap: {store.Name}");
        app.Send($"tap {Feed.Feed.Action(list, store.Name)}");
        await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", Account("StoreDetails_SelectButton"));

        app.Send($"tap {Account("StoreDetails_SelectButton")}");
        var seeOffers = Offers("OnboardingPage_Dortevik_SeeMyOffers");
        await app.WaitForPageAsync("== Food.Pages.Onboarding", seeOffers);
        app.Send($"tap {seeOffers}");

        // The header's store (the product finder's) is the one chosen, kept on the server too.
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"{store.Name} (QC)");
        Assert.Equal(store.Id, app.Account().StoreId);
    }

    [Fact]
    public async Task ANewUser_IsInvitedToJoinTheProgram_LeavesTheCardPage_DeclinesAndSeesTheOnboarding()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        lock (app.Server)
            app.Server.Accounts.Remove(app.Account());
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_SignUp);
        app.Send($"tap {OffersTextResource.LoadingPage_SignInPage_SignUp}");
        // A store that sells nothing online: the new account has no cart, and works in the store chosen.
        await ChooseStoreAsync(app, 6141);

        var getCard = Account("JoinProgram_Dortevik_GetCard_Button");
        await app.WaitForPageAsync("== Food.Pages.Onboarding.JoinProgramPage", getCard);
        app.Send($"tap {getCard}");
        var card = await app.WaitForPageAsync("== Food.Pages.WebViewPage", "/account/card 200: ");
        app.Send($"tap {Feed.Feed.Action(card, "<IconLongArrowLeft>")}");

        var notNow = Account("JoinProgram_Dortevik_NotInterested_Button");
        await app.WaitForPageAsync("== Food.Pages.Onboarding.JoinProgramPage", notNow);
        app.Send($"tap {notNow}");
        var seeOffers = Offers("OnboardingPage_Dortevik_SeeMyOffers");
        await app.WaitForPageAsync("== Food.Pages.Onboarding.OnboardingPage_Dortevik", seeOffers);
        app.Send($"tap {seeOffers}");

        await app.WaitForPageAsync("== Food.Pages.MasterPage", Offers("TutorialBubble_First_Title"),
            app.Server.Seed.Aisles[0].Name.Fr);
        Assert.Equal(6141, app.Account().StoreId);
        Assert.DoesNotContain(app.Reported, x => x.StartsWith("-- crash report"));
    }
}
