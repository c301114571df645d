/*
 * Drives the app's search, barcode scan, aisles, flyer and coupons screens as a user would, over a
 * HostSession that sends text commands ("tap", "type", "scan", "permission", "page") and waits for
 * printed pages containing the given texts. The tests then check both the screen and the account
 * that app.Server holds. OpenFeedAsync is the shared entry for tests that need the bottom tabs,
 * and the aisles, flyer, coupons and web view tests reuse it. Each test starts and disposes its
 * own Valrolia session, so state carries over only through app.Restart inside one test.
 */
using Food.Resources;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Browse;

/// <summary>
/// Search, barcode scan, aisles, flyer and coupons, each from the Valrolia head's
/// start through the feed, as its signed-in user goes, against the stand-in.
/// </summary>
public class SearchJobTests
{
    /// <summary>The feed, signed in or not, past the offers tutorial (it holds the tabs while it shows).</summary>
    internal static async Task<string> OpenFeedAsync(HostSession app, bool signIn = true, params string[] shown)
    {
        // The same "got it" text closes each tutorial bubble, so it is looked up once and reused
        // for both taps and for the leftover check below.
        var gotIt = Feed.Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_GotItButton");
        await Feed.Feed.OpenAsync(app, signIn, shown: Feed.Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_First_Title"));
        app.Send($"tap {gotIt}");
        // After one tap the page is expected to show the third bubble's title, so one more tap
        // ends the tutorial.
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Feed.Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_Third_Title"));
        app.Send($"tap {gotIt}");
        var feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", shown);
        // A printout taken while the last bubble closes can still hold its button, so the page is
        // asked for again every 250 ms, at most 20 times (about 5 s). The last printout is
        // returned even if the button is still in it.
        for (var i = 0; i < 20 && feed.Contains(gotIt); i++)
        {
            await Task.Delay(250);
            app.Send("page");
            feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", shown);
        }
        return feed;
    }

    [Fact]
    public async Task Typing_ShowsTheServersSuggestions_AndOneOpensItsResultsPage()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.Feed.OpenAsync(app);
        app.Send("tap <IconSearch>");
        // The search view counts as open only once the popular searches and the "lait" button are
        // printed; the entry's action number is read from this printout.
        var search = await app.WaitForPageAsync("== Food.Pages.MasterPage", Feed.Feed.Fr(AislesTextResource.ResourceManager, "SearchView_PopularSearches"), "button: lait");

        app.Send($"type {Feed.Feed.Action(search, "entry: ")} ch");
        // Typing "ch" must bring the server's suggestions, among them "cheddar fort" and the name
        // of product 20000008.
        search = await app.WaitForPageAsync("== Food.Pages.MasterPage", "button: cheddar fort", app.Name("20000008"));
        app.Send($"tap {Feed.Feed.Action(search, "button: cheddar fort")}");

        // PagePath builds the results page's path from the page name, the language and the
        // keyword; the web view prints that path followed by " 200: " once it has loaded.
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "/" + app.Server.PagePath("search", "fr", ("keyword", "cheddar fort")) + " 200: ");
    }

    [Fact]
    public async Task ASuggestedProductsAdd_PutsItInTheCart_AndItsPlusThenChangesTheCartsQuantity()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        const string bread = "20000009";
        await Feed.Feed.OpenAsync(app);
        app.Send("tap <IconSearch>");
        var search = await app.WaitForPageAsync("== Food.Pages.MasterPage", Feed.Feed.Fr(AislesTextResource.ResourceManager, "SearchView_PopularSearches"), "button: lait");
        app.Send($"type {Feed.Feed.Action(search, "entry: ")} pain");

        // The second argument picks the action from the current printout: the cart-plus icon found
        // after the product's name. The predicate waits until the two lines around that name end
        // in "1 un", the quantity shown.
        await app.TapAsync(app.Name(bread), x => Feed.Feed.Action(x, "<IconCartPlus>", app.Name(bread)).ToString(), x => Feed.Feed.Around(x, app.Name(bread), 2).EndsWith("1 un"));
        // The add must reach the server's account, not only the screen: exactly one entry, the
        // bread, quantity 1.
        Assert.Equal([(bread, 1)], app.Account().Cart.Entries.Select(x => (x.Sku, x.Qty)));
        // Once the bread is in the cart its tile shows a plus icon; one tap raises the quantity to
        // 2.
        await app.TapAsync(app.Name(bread), x => Feed.Feed.Action(x, "<IconPlus>", app.Name(bread)).ToString(), x => Feed.Feed.Around(x, app.Name(bread), 2).EndsWith("2 un"));
        // Back on the main page, the cart icon's badge must read 2.
        await app.TapAsync("<IconLongArrowLeft>", "== Food.Pages.MasterPage", "<IconCart>\n   2\n");

        Assert.Equal([(bread, 2)], app.Account().Cart.Entries.Select(x => (x.Sku, x.Qty)));
    }

    [Fact]
    public async Task AnAisleUnderShopByAisle_OpensItsProductsPage()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.Feed.OpenAsync(app);
        app.Send("tap <IconSearch>");
        var dairy = app.Server.Seed.Aisles[1];
        var search = await app.WaitForPageAsync("== Food.Pages.MasterPage", Feed.Feed.Fr(AislesTextResource.ResourceManager, "SearchView_ShopByAisle"), dairy.Name.Fr);

        // ActionBefore takes the numbered action printed just before the aisle's name, which is
        // the item that carries it.
        app.Send($"tap {Feed.Feed.ActionBefore(search, dairy.Name.Fr)}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"/allees/{dairy.Slug} 200: ");
    }
}

public class ScanJobTests
{
    [Fact]
    public async Task AScannedBarcode_ShowsItsProductOrTheNotFoundMessage_AndTheProductIsListedAsRecentlyScanned()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.Feed.OpenAsync(app);
        // With the permission denied, the barcode icon opens the permission-required page instead
        // of the scanner.
        app.Send("permission deny");
        app.Send("tap <IconBarcode>");
        await app.WaitForPageAsync("== Food.Pages.CameraPermissionRequiredPage", Feed.Feed.Fr(OffersTextResource.ResourceManager, "CameraPermissionRequiredDrawer_Content"));
        app.Send($"tap {Feed.Feed.Fr(OffersTextResource.ResourceManager, "CameraPermissionRequiredDrawer_GoToSettings")}");
        // The settings request shows up only as a report the session prints; the app then returns
        // to the main page.
        await app.WaitForReportAsync("settings");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "<IconBarcode>");

        app.Send("permission grant");
        app.Send("tap <IconBarcode>");
        var recently = Feed.Feed.Fr(AislesTextResource.ResourceManager, "ProductScan_RecentlyScanned");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", recently);
        // This code must resolve to product 20000002, shown with its image and name.
        app.Send("scan 0628000000028");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"images/products/20000002.png | {app.Name("20000002")}");
        // This code must match no product, which opens the not-found drawer.
        app.Send("scan 0123456789012");
        var notFound = Feed.Feed.Fr(AislesTextResource.ResourceManager, "ProductScanResultDrawer_ProductNotFoundTitle");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"tap: {notFound}");

        app.Send("tap 1");
        // The scanner again, once the drawer has closed (a page printed as it closes still holds it).
        await app.WaitForEitherAsync("== Food.Pages.MasterPage", page => page.Contains(recently) && !page.Contains(notFound));
        app.Send($"tap {recently}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Feed.Feed.Fr(AislesTextResource.ResourceManager, "ProductScan_ClearAll"), app.Name("20000002"));
    }
}

public class AislesJobTests
{
    [Fact]
    public async Task TheAislesTab_ListsTheRootAisles_AnAisleOpensItsSubAisles_AndALeafItsProductsPage()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // The tabs only take taps once the tutorial is gone, hence OpenFeedAsync rather than
        // Feed.OpenAsync.
        await SearchJobTests.OpenFeedAsync(app);
        app.Send($"tap {Feed.Feed.Fr(GenericTextResource.ResourceManager, "Menu_Aisles")}");
        var roots = app.Server.Seed.Aisles;
        // Every root aisle of the seed must be printed as a button.
        await app.WaitForPageAsync("== Food.Pages.MasterPage", [.. roots.Select(x => "button: " + x.Name.Fr)]);

        var dairy = roots[1];
        app.Send($"tap {dairy.Name.Fr}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", [.. dairy.Children!.Select(x => "button: " + x.Name.Fr)]);
        app.Send($"tap {dairy.Children![1].Name.Fr}");

        // The second sub-aisle is a leaf: it opens a web view on its /allees page instead of more
        // sub-aisles.
        var leaf = await app.WaitForPageAsync("== Food.Pages.MasterPage", "web view: ", $"/allees/{dairy.Children[1].Slug} 200: ");
        Assert.Contains("link: " + app.Name("20000008"), leaf);
    }
}

public class FlyerJobTests
{
    [Fact]
    public async Task TheFlyerTab_OpensTheFlyerOfTheChosenStore()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await SearchJobTests.OpenFeedAsync(app);
        app.Send($"tap {Feed.Feed.Fr(GenericTextResource.ResourceManager, "Menu_Flyer")}");

        await app.WaitForPageAsync("== Food.Pages.MasterPage", "/webview/fr/flyer 200: ", app.Server.Store(Feed.Feed.Store)!.Name);
    }

    /// <summary>Signed in or not (a visitor's store is its session's, so its flyer is the new session's): the tab's first
    /// tap after a change of store shows the new store's flyer.</summary>
    [Theory]
    [InlineData(true)]
    [InlineData(false)]
    public async Task TheFlyerTab_ShowsTheFlyerOfAStoreChosenSince(bool signIn)
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await SearchJobTests.OpenFeedAsync(app, signIn);
        var (flyer, shown, myStore) = ("button: " + Generic("Menu_Flyer"), "== Food.Pages.MasterPage", Account("Settings_FavoriteStore"));
        // Store 6141 is the store switched to; the server supplies both display names.
        var (store, other) = (app.Server.Store(Feed.Feed.Store)!.Name, app.Server.Store(6141)!.Name);
        await app.TapAsync(flyer, shown, "/fr/flyer 200: ", store);
        // The account tab is opened until it shows the favorite-store setting beside the current
        // store, and then that setting's action is tapped.
        app.Send($"tap {Feed.Feed.Action(await app.TapAsync(Generic("Menu_Account"), shown, myStore, store), myStore)}");
        await ChooseStoreAsync(app, 6141);
        // The main page must show the new store's name before the flyer tab is tapped a second
        // time.
        await app.WaitForPageAsync(shown, other);

        var flyers = await app.TapAsync(flyer, shown, "/fr/flyer 200: ");

        Assert.Contains(other, flyers);
    }
}

public class CouponsJobTests
{
    [Fact]
    public async Task Coupons_ClipUnclipAndClipAll_ShowInTheDetailsAndSeeAllViews_AndSurviveARestart()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var feed = await SearchJobTests.OpenFeedAsync(app, shown: "Bananes 1 kg");
        // These are the action numbers of two coupon tiles; each tile's clip button is the next
        // action, so cheddar + 1 and juice + 1 are the buttons.
        var cheddar = Feed.Feed.Action(feed, "button: Cheddar fort 400 g");
        var juice = Feed.Feed.Action(feed, "button: Jus d'orange 1,75 L");

        app.Send($"tap {cheddar + 1}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"[{cheddar + 1}] button: \n   image: icon_check");
        // The clip must reach the server: coupon 1001 is among the account's clips.
        Assert.Contains("1001", app.Account().Clips.Keys);
        // After this tap the juice button shows a plus, and 1002 must not be among the clips.
        app.Send($"tap {juice + 1}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"[{juice + 1}] button: \n   image: icon_plus");
        Assert.DoesNotContain("1002", app.Account().Clips.Keys);
        app.Send($"tap {Feed.Feed.Fr(OffersTextResource.ResourceManager, "AllCoupons_AddAllCoupons_Button")}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"[{juice + 1}] button: \n   image: icon_check");
        // Clip-all leaves exactly 1001, 1002 and 1003 clipped; the keys are sorted before they are
        // compared.
        Assert.Equal(["1001", "1002", "1003"], app.Account().Clips.Keys.Order());

        // Tapping the tile itself opens its details, which offer removal because the coupon is
        // clipped.
        app.Send($"tap {cheddar}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "2 $ de rabais", "button: " + Feed.Feed.Fr(OffersTextResource.ResourceManager, "CouponDetails_RemoveFromMyCard"));
        app.Send("tap <IconLongArrowLeft>");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "button: Cheddar fort 400 g");
        app.Send($"tap {Feed.Feed.Fr(OffersTextResource.ResourceManager, "AllCoupons_Title")}");
        var all = await app.WaitForPageAsync("== Food.Pages.MasterPage", Feed.Feed.Fr(OffersTextResource.ResourceManager, "AllCoupons_UsedCoupons"), "1 $ de rabais");
        // In the see-all view, the tile reading "1,50 $ de rabais" must show no plus icon.
        Assert.DoesNotContain("image: icon_plus", Feed.Feed.Around(all, "1,50 $ de rabais"));

        // After a restart the feed is built again: the juice coupon still shows its check, and the
        // bananas tile shows no icon at all.
        app.Restart();
        feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", "Bananes 1 kg");
        Assert.Contains("icon_check", Feed.Feed.Around(feed, "button: Jus d'orange 1,75 L", 2));
        Assert.DoesNotContain("icon_", Feed.Feed.Around(feed, "button: Bananes 1 kg", 2));
    }
}
