using Food.Resources;
using Food.Tests.Jobs.Accounts;
using Food.Tests.Start;
using Xunit;

namespace Food.Tests.Jobs.Feed;

/// <summary>
/// The offers feed and its header's aisles, no order drawer for a visitor, a product's varieties and a product's
/// page, each head started as the README says, the user going through the screens.
/// </summary>
public class FeedJobTests
{
    [Fact]
    public async Task TheFeed_ShowsTheStoreAndTheStandInsAds_AndShopOnlineOpensTheWebsiteInTheBrowser()
    {
        // BranoZo sells nothing in the app: its feed has the shop-online banner where Valrolia's has the flyer carousel
        // (each Valrolia job below opens the feed once the stand-in's flyer products are in it).
        await using var app = await HostSession.StartAsync("BranoZo");
        var shopOnline = Feed.Fr(OffersTextResource.ResourceManager, "StorePickUp_Button");
        string[] ads = [.. app.Server.Seed.Ads.Where(x => x.Section == "home_top").Select(x => $"/images/ads/{x.Id}.png")];
        // The seeded member (1 500 points) is greeted, shown the points and invited to nothing.
        var greeting = Feed.Fr(OffersTextResource.ResourceManager, "Greeting_FirstName").Replace("{firstName}", app.Account().FirstName);
        var feed = await Feed.OpenAsync(app, carousel: false, shown: [shopOnline, app.Server.Store(Feed.Store)!.Name, .. ads, greeting, "   1 500\n"]);

        Assert.DoesNotContain("<IconCartPlus>", feed);
        Assert.DoesNotContain(Feed.Fr(OffersTextResource.ResourceManager, "Incentives_Join_Dortevik"), feed);
        Assert.DoesNotContain(Feed.Fr(OffersTextResource.ResourceManager, "Incentives_Anonymous_Login"), feed);
        app.Send($"tap {shopOnline}");

        Assert.Contains("browser: opens https://www.branozo.example/", await app.WaitForReportAsync("browser:"));
    }

    [Fact]
    public async Task AVisitor_StaysOnTheFeed_WithNoOrderDrawer_AndNoOrderAskedForOfTheServer()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.OpenAsync(app, signIn: false);

        // The order drawer loads as the feed appears; a visitor's orders would be refused by the server (401).
        await Task.Delay(TimeSpan.FromSeconds(6));
        app.Send("page");
        var feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", app.Name("20000001"));
        Assert.DoesNotContain(Feed.Fr(OffersTextResource.ResourceManager, "OrderStatus_OrderDetails"), feed);
        Assert.DoesNotContain(app.Reported, x => x.StartsWith("-- alert") || x.StartsWith("-- crash report"));
    }

    [Fact]
    public async Task TheHeadersCouponsAisle_OpensTheMembersCoupons()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        await Feed.OpenAsync(app, carousel: false, shown: Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_First_Title"));

        // The coupons' aisle draws the icon font's offers tag over its name.
        var coupons = await app.TapAsync("button: <IconOffers>", "== Food.Pages.MasterPage", Feed.Fr(OffersTextResource.ResourceManager, "AllCoupons_AvailableCoupons"));
        Assert.DoesNotContain("tag_coupon_filled", coupons);
    }

    [Fact]
    public async Task AProductWithVarieties_OpensTheDrawerOfItsVariants()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var feed = await Feed.OpenAsync(app);
        var varieties = Feed.Fr(AislesTextResource.ResourceManager, "ProductTile_OtherVarieties");
        // The feed's apples (the flyer's) have one other variety.
        var other = app.Server.Seed.Products.Single(x => x.Variant == "APPLES" && !x.Flyer).Name.Fr;

        Assert.Single(feed.Split('\n'), x => x.EndsWith(varieties));
        app.Send($"tap {Feed.Action(feed, varieties)}");

        var title = Feed.Fr(AislesTextResource.ResourceManager, "ProductTile_OtherVarieties_Singular");
        var drawer = Feed.Around(await app.WaitForPageAsync("== Food.Pages.MasterPage", title), title, 20);
        Assert.Contains(other, drawer);
    }

    [Fact]
    public async Task ATile_OpensItsProductsPage()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var feed = await Feed.OpenAsync(app);
        var bananas = app.Name("20000001");

        app.Send($"tap {Feed.Action(feed, $"button: {bananas}", after: bananas)}");

        var page = await app.WaitForPageAsync("== Food.Pages.MasterPage", "web view: ", "/products/20000001 200: ");
        Assert.Contains(bananas, page);
    }
}
