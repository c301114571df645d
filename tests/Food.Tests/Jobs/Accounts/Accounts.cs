using Food.Resources;
using Food.Tests.Start;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// The steps the account jobs share, as the user takes them on the screens the host prints (the app speaks French).
/// </summary>
internal static class Accounts
{
    public static string Fr(System.Resources.ResourceManager resources, string name) => Feed.Feed.Fr(resources, name);

    public static string Account(string name) => Fr(AccountTextResource.ResourceManager, name);

    public static string Offers(string name) => Fr(OffersTextResource.ResourceManager, name);

    /// <summary>On StoreSelectionPage: the store's row, then Select in its details.</summary>
    public static async Task ChooseStoreAsync(HostSession app, long storeId)
    {
        var store = app.Server.Store(storeId)!.Name;
        var stores = await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", store);
        app.Send($"tap {Feed.Feed.Action(stores, store)}");
        var select = Account("StoreDetails_SelectButton");
        await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", select);
        app.Send($"tap {select}");
    }

    /// <summary>On the offers of the first visit: past the tutorial's two bubbles.</summary>
    public static async Task PastTheTutorialAsync(HostSession app)
    {
        var gotIt = Offers("TutorialBubble_GotItButton");
        app.Send($"tap {gotIt}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Offers("TutorialBubble_Third_Title"));
        app.Send($"tap {gotIt}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage");
    }

    /// <summary>From the offers of the first visit, past the tutorial, to the account tab and its profile page.</summary>
    public static async Task<string> OpenProfileAsync(HostSession app)
    {
        await PastTheTutorialAsync(app);
        app.Send($"tap {Fr(GenericTextResource.ResourceManager, "Menu_Account")}");
        var profile = Account("Settings_ProfileAndPreferences");
        app.Send($"tap {Feed.Feed.Action(await app.WaitForPageAsync("== Food.Pages.MasterPage", profile), profile)}");
        return await app.WaitForPageAsync("== Food.Pages.MasterPage", Account("ProfileAndPreferences_LogOut"));
    }

    /// <summary>From the profile, the account's deletion confirmed by its switch.</summary>
    public static async Task DeleteAsync(HostSession app)
    {
        await OpenProfileAsync(app);
        app.Send($"tap {Account("ProfileAndPreferences_DeleteMyAccount")}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Account("DeleteAccount_InformationFooter"), "switch: off");
        app.Send("tap switch: off");
        app.Send($"tap {Account("DeleteAccount_DeleteButton")}");
    }
}
