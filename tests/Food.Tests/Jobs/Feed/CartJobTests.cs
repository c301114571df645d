/*
 * End-to-end tests that run the whole app in a HostSession, drive it with text commands such as
 * tap and network off, and wait for its rendered page text. Feed opens the offers feed and finds
 * the action numbers in that text; Count builds the header's cart count as it is rendered. The
 * server's cart is what each test checks against: it seeds that cart with Server.Add, acts on the
 * feed or on the cart and checkout web pages, then compares both the header count and Quantity
 * with the expected result.
 */
using Food.Resources;
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Feed;

/// <summary>
/// Add to the cart (asked to sign in when anonymous), change a quantity, remove, and the cart and the checkout pages and
/// the cart count, from
/// the feed's carousel and header, against the stand-in's cart.
/// </summary>
public class CartJobTests
{
    /// <summary>
    /// SKUs of two seeded products; the tests find their tiles by the products' French names.
    /// </summary>
    private const string Bananas = "20000001", Cheddar = "20000008";

    /// <summary>
    /// The header's cart button as the page text renders it: the icon name, then the count on an
    /// indented line.
    /// </summary>
    private static string Count(int count) => $"<IconCart>\n   {count}\n";

    /// <summary>
    /// The quantity of sku in the seeded account's cart at the server, or 0 when no entry holds it.
    /// </summary>
    private static int Quantity(HostSession app, string sku) => app.Account().Cart.Entries.SingleOrDefault(x => x.Sku == sku)?.Qty ?? 0;

    [Fact]
    public async Task AddingAsksToSignIn_ThenTheCountAndTheServersCartFollowEachAddChangeAndRemoval()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // Cheddar is in the account's cart from before: the feed learns that, not its entry, so its tile offers to add
        // and the server adds to that entry.
        app.Server.Add(app.Account().Cart, Cheddar, 1, false, null, null);
        var feed = await Feed.OpenAsync(app, signIn: false);
        var logIn = Feed.Fr(OffersTextResource.ResourceManager, "LoadingPage_SignInPage_LogIn");

        // An add while anonymous leads to the sign-in page instead of the cart.
        app.Send($"tap {Feed.Action(feed, "<IconCartPlus>", after: app.Name(Bananas))}");
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", logIn);
        // No anonymous session got an entry, so the add was not sent before sign-in.
        Assert.All(app.Server.Sessions.Values.Where(x => x.Account is null), x => Assert.Empty(app.Server.CartOf(x).Entries));
        app.Send($"tap {logIn}");
        // After sign-in the header shows 1, which is Cheddar's seeded quantity alone.
        feed = await Feed.LoadedAsync(app, signedIn: true, shown: Count(1));

        app.Send($"tap {Feed.Action(feed, "<IconCartPlus>", after: app.Name(Bananas))}");
        feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", Count(2));
        // The tap made before sign-in was not replayed: Bananas is at 1 after this single tap.
        Assert.Equal((1, 1), (Quantity(app, Bananas), Quantity(app, Cheddar)));

        // Cheddar's tile still offers to add, and the server adds to the existing entry, which
        // makes Cheddar 2 and the count 3.
        app.Send($"tap {Feed.Action(feed, "<IconCartPlus>", after: app.Name(Cheddar))}");
        feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", Count(3));
        app.Send($"tap {Feed.Action(feed, "<IconPlus>", after: app.Name(Cheddar))}");
        feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", Count(4));
        // The stepper's plus then takes Cheddar to 3, for a total of 4 with Bananas' 1.
        Assert.Equal(3, Quantity(app, Cheddar));

        // At one, the stepper's decrement is the bin: the product leaves the cart.
        app.Send($"tap {Feed.Action(feed, "<IconDelete>", after: app.Name(Bananas))}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Count(3));
        // Only Cheddar is left in the server's cart.
        Assert.Equal([Cheddar], app.Account().Cart.Entries.Select(x => x.Sku));
    }

    [Fact]
    public async Task TheCartButton_OpensTheCartPageOfTheServersCart_WhoseCountTheHeaderShows_AndItsCheckout()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        app.Server.Add(app.Account().Cart, Bananas, 1, false, null, null);
        app.Server.Add(app.Account().Cart, Cheddar, 3, false, null, null);
        // The header shows 4, which is Bananas' 1 plus Cheddar's 3.
        var feed = await Feed.OpenAsync(app, shown: Count(4));

        app.Send($"tap {Feed.Action(feed, "button: <IconCart>")}");

        // The cart opens as a web view whose /cart page loaded with status 200.
        var cart = await app.WaitForPageAsync("== Food.Pages.MasterPage", "web view: ", "/cart 200: ");
        Assert.Contains($"1 {app.Name(Bananas)}", cart);
        Assert.Contains($"3 {app.Name(Cheddar)}", cart);
        // The checkout page's title and path come from the server's seed, in French.
        var checkout = app.Server.Seed.Pages.Single(x => x.Kind == "checkout");
        app.Send($"tap link: {checkout.Title.Fr}");

        var page = await app.WaitForPageAsync("== Food.Pages.MasterPage", $"/{checkout.Path.Fr} 200: ");
        // The checkout page lists the same cart.
        Assert.Contains($"3 {app.Name(Cheddar)}", page);
    }

    /// <summary>The header shows the count of the new store's cart at the server (none where the store sells nothing
    /// online) once the store is changed. The feed is shown again offline: its own reloads wait for the network, and the
    /// header shows what the change of store left it.</summary>
    [Fact]
    public async Task AChangeOfStore_GivesTheHeaderTheCountOfTheNewStoresCart()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        app.Server.Add(app.Account().Cart, Cheddar, 2, false, null, null);
        await Feed.OpenAsync(app, shown: Count(2));
        var (shown, myStore) = ("== Food.Pages.MasterPage", Account("Settings_FavoriteStore"));
        app.Send($"tap {Feed.Action(await app.TapAsync(Generic("Menu_Account"), shown, myStore), myStore)}");
        // 6141 is a different store from Feed.Store, which is 6140.
        await ChooseStoreAsync(app, 6141);
        // Waits until the page shows the new store's name before the network goes off.
        await app.WaitForPageAsync(shown, app.Server.Store(6141)!.Name);

        app.Send("network off");
        await app.TapAsync(Generic("Menu_Offers"), shown, Count(0));
    }

    [Fact]
    public async Task WhatTheCartAndCheckoutPagesDid_TheHeadersCountFollows_AnEntryRemoved_ThenTheOrderPlaced()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        app.Server.Add(app.Account().Cart, Bananas, 1, false, null, null);
        app.Server.Add(app.Account().Cart, Cheddar, 2, false, null, null);
        var feed = await Feed.OpenAsync(app, shown: Count(3));
        // The label of the web pages' close button.
        const string close = "button: Fermer";

        app.Send($"tap {Feed.Action(feed, "button: <IconCart>")}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "/cart 200: ", $"Retirer {app.Name(Bananas)}");
        // Removing Bananas on the cart page changes the server's cart directly, not through the
        // feed.
        app.Send($"tap Retirer {app.Name(Bananas)}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "/cart", $"Retirer {app.Name(Cheddar)}", close);
        app.Send($"tap {close}");
        // Once the page is closed the header follows: 3 minus Bananas' 1 leaves 2.
        feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", Count(2));

        app.Send($"tap {Feed.Action(feed, "button: <IconCart>")}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "/cart 200: ", $"2 {app.Name(Cheddar)}");
        app.Send($"tap link: {app.Server.Seed.Pages.Single(x => x.Kind == "checkout").Title.Fr}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "button: Place the order");
        app.Send("tap Place the order");
        // Placing the order empties the cart at the server.
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "placed", close);
        app.Send($"tap {close}");

        // After the close the header reads 0, matching the empty cart at the server.
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Count(0));
        Assert.Empty(app.Account().Cart.Entries);
    }

    [Fact]
    public async Task ACountChangedOnTheCartPage_StaysOnTheFeedsTile_WhoseStepperChangesThatEntry()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // The test starts from an empty cart.
        var feed = await Feed.OpenAsync(app, shown: Count(0));
        app.Send($"tap {Feed.Action(feed, "<IconCartPlus>", after: app.Name(Cheddar))}");
        feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", Count(1));

        app.Send($"tap {Feed.Action(feed, "button: <IconCart>")}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "/cart 200: ", $"+ {app.Name(Cheddar)}");
        // The cart page's + raises Cheddar to 2 at the server.
        app.Send($"tap + {app.Name(Cheddar)}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"2 {app.Name(Cheddar)}", "button: Fermer");
        app.Send("tap Fermer");
        // Back on the feed, both the header and the tile show 2; the tile renders it as "2 un".
        feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", Count(2), "2 un");

        // The tile's stepper now acts on that same entry, so one plus gives 3 and the cart still
        // holds a single entry.
        app.Send($"tap {Feed.Action(feed, "<IconPlus>", after: app.Name(Cheddar))}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Count(3), "3 un");
        Assert.Equal(3, app.Account().Cart.Entries.Single().Qty);
    }
}
