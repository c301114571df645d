using Food.Resources;
using Food.Tests.Start;
using Xunit;

namespace Food.Tests.Jobs.Feed;

/// <summary>
/// Jobs M8 (the offers feed), M9 (a product's varieties) and M10 (a product's page), each head started as the README
/// says, the user going through the screens.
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
        var feed = await Feed.OpenAsync(app, carousel: false, shown: [shopOnline, app.Server.Store(Feed.Store)!.Name, .. ads]);

        Assert.DoesNotContain("<IconCartPlus>", feed);
        app.Send($"tap {shopOnline}");

        Assert.Contains("browser: opens https://www.branozo.example/", await app.WaitForReportAsync("browser:"));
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
