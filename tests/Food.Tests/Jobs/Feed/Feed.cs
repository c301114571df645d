using System.Globalization;
using System.Text.RegularExpressions;
using Food.Resources;
using Food.Services.Implementations;
using Food.Tests.Start;
using FoodApiServer;

namespace Food.Tests.Jobs.Feed;

/// <summary>
/// The offers feed as its user reaches it from the app's start: signed in with the stand-in's seeded account (the
/// project's FakeSsoService) or skipping, at one of the stand-in's stores, past the first-run onboarding. The app then
/// speaks French (its default setting), the stand-in's products too.
/// </summary>
internal static class Feed
{
    public const long Store = 6140;

    private static readonly CultureInfo French = new("fr-CA");

    public static string Fr(System.Resources.ResourceManager resources, string name) => resources.GetString(name, French)!;

    public static string Name(this HostSession app, string sku) => app.Server.Products[sku].Name.Fr;

    public static Account Account(this HostSession app) => app.Server.Accounts.Single(x => x.Token == FakeSsoService.FakeAccessToken);

    /// <summary>Signs in (or skips) from the greeting, chooses the store, goes past the onboarding and returns the
    /// feed once it is loaded (where the app sells online: its aisles, notification and carousel) and shows the texts
    /// <paramref name="shown"/>.</summary>
    public static async Task<string> OpenAsync(HostSession app, bool signIn = true, bool carousel = true, params string[] shown)
    {
        await SeeOffersAsync(app, signIn);
        return await LoadedAsync(app, signIn, carousel, shown);
    }

    /// <summary>Signs in (or skips) from the greeting, chooses the store and taps the onboarding's See my offers; the app
    /// link <paramref name="link"/>, if any, is sent as the store list shows.</summary>
    public static async Task SeeOffersAsync(HostSession app, bool signIn, string? link = null)
    {
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);
        app.Send($"tap {(signIn ? OffersTextResource.LoadingPage_SignInPage_LogIn : OffersTextResource.LoadingPage_SignInPage_Skip)}");
        var store = app.Server.Store(Store)!.Name;
        var stores = await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", store);
        if (link is not null)
            app.Send($"link {link}");
        app.Send($"tap {Action(stores, store)}");
        var select = Fr(AccountTextResource.ResourceManager, "StoreDetails_SelectButton");
        await app.WaitForPageAsync("== Food.Pages.Stores.StoreSelectionPage", select);
        app.Send($"tap {select}");
        var seeOffers = Fr(OffersTextResource.ResourceManager, "OnboardingPage_Dortevik_SeeMyOffers");
        await app.WaitForPageAsync("== Food.Pages.Onboarding", seeOffers);
        app.Send($"tap {seeOffers}");
    }

    /// <summary>The feed once its sections are in (the header's aisles, the signed-in user's delivery notification, the
    /// carousel's tiles: each flyer product of the stand-in, its name over its price), showing <paramref name="shown"/>:
    /// the feed's actions keep their numbers from then on.</summary>
    public static Task<string> LoadedAsync(HostSession app, bool signedIn, bool carousel = true, params string[] shown)
    {
        string[] loaded = carousel
            ? [.. app.Server.Seed.Aisles.Select(x => x.Name.Fr), .. app.Server.Seed.Products.Where(x => x.Flyer)
                .Select(x => $"   {x.Name.Fr}\n   {ServerState.Money(app.Server.PriceOf(x), "fr")}\n")]
            : [];
        if (carousel && signedIn)
            loaded = [.. loaded, Fr(OffersTextResource.ResourceManager, "DeliveryServiceNotification_ModifyMyService")];
        return app.WaitForPageAsync("== Food.Pages.MasterPage", [.. loaded, .. shown]);
    }

    /// <summary>The number of the first action on <paramref name="page"/> whose line holds <paramref name="text"/>, after
    /// the first line that reads <paramref name="after"/> (a label of that text).</summary>
    public static int Action(string page, string text, string? after = null)
    {
        var lines = page.Split('\n');
        var from = after is null ? 0 : Array.FindIndex(lines, x => x.Trim() == after);
        return lines.Skip(from).Select(x => Regex.Match(x, @"\[(\d+)\] .*" + Regex.Escape(text)))
            .Where(x => x.Success).Select(x => int.Parse(x.Groups[1].Value)).First();
    }

    /// <summary>The number of the last action before the first line that reads <paramref name="text"/> (a tile's heart
    /// before its name).</summary>
    public static int ActionBefore(string page, string text)
    {
        var lines = page.Split('\n');
        return lines.Take(Array.FindIndex(lines, x => x.Trim() == text)).Select(x => Regex.Match(x, @"\[(\d+)\] "))
            .Where(x => x.Success).Select(x => int.Parse(x.Groups[1].Value)).Last();
    }

    /// <summary>The page's lines from the one that holds <paramref name="text"/>, that one and the next
    /// <paramref name="count"/>.</summary>
    public static string Around(string page, string text, int count = 6)
        => string.Join("\n", page.Split('\n').SkipWhile(x => !x.Contains(text)).Take(count + 1));
}
