using Food.Resources;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// The account tab as its user reaches it from the app's start: through the feed (Feed.OpenAsync), past the first
/// visit's tutorial, then the bottom menu's Account button. The app speaks French (its default setting).
/// </summary>
internal static class AccountTab
{
    public static string A(string name) => Feed.Feed.Fr(AccountTextResource.ResourceManager, name);

    public static string G(string name) => Feed.Feed.Fr(GenericTextResource.ResourceManager, name);

    /// <summary>Taps the action whose line holds <paramref name="text"/> and returns the next page that starts with
    /// <paramref name="pageLine"/> and shows <paramref name="shown"/>.</summary>
    public static async Task<string> TapAsync(this HostSession app, string page, string text, string pageLine, params string[] shown)
    {
        page = await app.SettledAsync(page);
        app.Send($"tap {Feed.Feed.Action(page, text)}");
        return await app.WaitForPageAsync(pageLine, shown);
    }

    /// <summary>The page shown once a view pushed over <paramref name="page"/> is in place (the actions are numbered
    /// again once the view under it leaves).</summary>
    public static async Task<string> SettledAsync(this HostSession app, string page)
    {
        await Task.Delay(1000);
        app.Send("page");
        return await app.WaitForPageAsync(page[..page.IndexOf('\n')]);
    }

    /// <summary>Walks the tutorial's bubbles shown over <paramref name="page"/>, if any, and returns the page left.</summary>
    public static async Task<string> PastTheTutorialAsync(this HostSession app, string page)
    {
        var gotIt = Feed.Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_GotItButton");
        for (var i = 0; i < 8 && page.Contains($"button: {gotIt}"); i++)
        {
            await Task.Delay(500);
            app.Send($"tap {gotIt}");
            page = await app.WaitForPageAsync("== Food.Pages.MasterPage");
        }
        return page;
    }

    /// <summary>Opens the feed (signed in or not) and then the Account tab, whose dashboard shows <paramref name="shown"/>.</summary>
    public static async Task<string> OpenAsync(HostSession app, bool signIn = true, params string[] shown)
    {
        // The tutorial's first bubble comes over the feed once it is in.
        var feed = await Feed.Feed.OpenAsync(app, signIn, false, Feed.Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_First_Title"));
        feed = await app.PastTheTutorialAsync(feed);
        return await app.TapAsync(feed, $"button: {G("Menu_Account")}", "== Food.Pages.MasterPage", shown);
    }
}
