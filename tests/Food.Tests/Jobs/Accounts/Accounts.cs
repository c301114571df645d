using System.Globalization;
using System.Text.RegularExpressions;
using Food.Resources;
using Food.Tests.Start;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// The steps the account jobs share, as the user takes them on the screens the host prints (the app speaks French);
/// the quick-shop jobs tap through its TapAsync too.
/// </summary>
internal static class Accounts
{
    public static string Fr(System.Resources.ResourceManager resources, string name) => Feed.Feed.Fr(resources, name);

    public static string Account(string name) => Fr(AccountTextResource.ResourceManager, name);

    public static string Offers(string name) => Fr(OffersTextResource.ResourceManager, name);

    public static string Generic(string name) => Fr(GenericTextResource.ResourceManager, name);

    /// <summary>A greeting's text after a sign-out: the app has no settings then and follows the device's language,
    /// which is this machine's (French where it is French, else English).</summary>
    public static string Greeting(string name) => OffersTextResource.ResourceManager.GetString(name,
        new CultureInfo(CultureInfo.InstalledUICulture.Name.StartsWith("fr-") ? "fr-CA" : "en-CA"))!;

    /// <summary>Taps the first action whose line holds <paramref name="text"/> (by its whole text, which the host finds
    /// on the page as it is then) and returns the next page starting with <paramref name="pageLine"/> that shows
    /// <paramref name="shown"/>.</summary>
    public static Task<string> TapAsync(this HostSession app, string text, string pageLine, params string[] shown)
        => app.TapAsync(text, x => Regex.Match(x, @"\[\d+\] (.*" + Regex.Escape(text) + ".*)").Groups[1].Value, x => x.StartsWith(pageLine) && shown.All(x.Contains));

    /// <summary>Taps what <paramref name="tap"/> finds on the page shown once it holds <paramref name="on"/>, and returns
    /// the first page or report then printed that <paramref name="done"/> accepts. The page is read again before the
    /// tap, until two readings agree (its actions are numbered again as views come and go); a tutorial bubble over it
    /// is closed first (its answer read), and a tap the page refuses (held by the tutorial, or its action not in yet) is made again.</summary>
    public static async Task<string> TapAsync(this HostSession app, string on, Func<string, string> tap, Func<string, bool> done)
    {
        static bool Refused(string x) => x.StartsWith("-- it does not take the tap") || x.StartsWith("-- the page shows no such action");
        while (true)
        {
            await Task.Delay(500);
            var page = "";
            for (var last = (string?)null; page != last;)
            {
                last = page;
                app.Send("page");
                page = await app.WaitForPageAsync("== ", on);
            }
            if (page.Contains($"button: {Offers("TutorialBubble_GotItButton")}"))
            {
                app.Send($"tap {Offers("TutorialBubble_GotItButton")}");
                // Its answer (the page without the bubble, or a refusal) is read here, so it is not taken for the next tap's.
                await app.WaitForEitherAsync("== ", x => true);
                continue;
            }
            app.Send($"tap {tap(page)}");
            var seen = await app.WaitForEitherAsync("== ", x => Refused(x) || done(x));
            if (!Refused(seen))
                return seen;
        }
    }

    /// <summary>From the offers of the first visit (signed in or not), past the tutorial, to the account tab's
    /// dashboard showing <paramref name="shown"/>.</summary>
    public static async Task<string> OpenAccountAsync(HostSession app, bool signIn = true, params string[] shown)
    {
        await Feed.Feed.OpenAsync(app, signIn, false, Offers("TutorialBubble_First_Title"));
        await PastTheTutorialAsync(app);
        return await app.TapAsync(Generic("Menu_Account"), "== Food.Pages.MasterPage", shown);
    }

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

    /// <summary>From the offers of the first visit, past the tutorial, signed out from the profile.</summary>
    public static async Task SignOutAsync(HostSession app)
    {
        await OpenProfileAsync(app);
        app.Send($"tap {Account("ProfileAndPreferences_LogOut")}");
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
