using Food.Resources;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using FoodApiServer;
using Xunit;

namespace Food.Tests.Jobs.QuickShop;

using Feed = Food.Tests.Jobs.Feed.Feed;

/// <summary>
/// Jobs M19 (the quick shop's lists), M20 (the selected favourites to the cart), M21 (the favourites shared), M22 (the
/// order under way) and M23 (the order history), each head started as the README says, the user going through the
/// screens against the stand-in's account.
/// </summary>
public class QuickShopJobTests
{
    private const string Milk = "20000006", Bread = "20000009", Bananas = "20000001", Carrots = "20000004";

    private static string Text(System.Resources.ResourceManager resources, string name) => Feed.Fr(resources, name);

    /// <summary>The feed past its tutorial's two bubbles (the offers, the coupons); returns the feed once it shows
    /// <paramref name="shown"/>.</summary>
    private static async Task<string> FeedAsync(HostSession app, bool signIn, params string[] shown)
    {
        var gotIt = Text(OffersTextResource.ResourceManager, "TutorialBubble_GotItButton");
        await Feed.OpenAsync(app, signIn, app.Head == "Valrolia", Text(OffersTextResource.ResourceManager, "TutorialBubble_First_Title"));
        app.Send($"tap {gotIt}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Text(OffersTextResource.ResourceManager, "TutorialBubble_Third_Title"));
        app.Send($"tap {gotIt}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage");
        app.Send("page");
        return await app.WaitForPageAsync("== Food.Pages.MasterPage", shown);
    }

    /// <summary>The menu's quick shop; returns the first page that shows <paramref name="shown"/>.</summary>
    private static async Task<string> OpenAsync(HostSession app, bool signIn, params string[] shown)
    {
        var menu = Text(GenericTextResource.ResourceManager, "Menu_QuickShop");
        await FeedAsync(app, signIn, $"button: {menu}");
        app.Send($"tap {menu}");
        return await app.WaitForPageAsync("== Food.Pages.MasterPage", shown);
    }

    private static async Task<string> FavouritesAsync(HostSession app)
    {
        var tab = Text(QuickShopTextResource.ResourceManager, "Connected_Tab_MyFavourites");
        await OpenAsync(app, true, tab);
        app.Send($"tap {tab}");
        return await app.WaitForPageAsync("== Food.Pages.MasterPage", app.Name(Milk), app.Name(Bread), app.Name(Bananas));
    }

    [Fact]
    public async Task TheQuickShop_ListsTheAccountsUsualsPurchasesAndFavouritesByAisle_AndAnAisleFolds()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // Usuals: bought in two orders or more.
        var usuals = await OpenAsync(app, true, app.Name(Milk), app.Name(Bread));
        Assert.DoesNotContain(app.Name(Carrots), usuals);

        app.Send($"tap {Text(QuickShopTextResource.ResourceManager, "Connected_Tab_PreviousPurchases")}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", app.Name(Carrots), app.Name(Bananas), app.Name(Milk));

        app.Send($"tap {Text(QuickShopTextResource.ResourceManager, "Connected_Tab_MyFavourites")}");
        var dairy = app.Server.Seed.Aisles.Single(x => x.Slug == "dairy-eggs").Name.Fr;
        var favourites = await app.WaitForPageAsync("== Food.Pages.MasterPage", $"tap: {dairy} |", app.Name(Bananas));
        Assert.Contains(app.Name(Milk), Feed.Around(favourites, $"tap: {dairy} |"));

        app.Send($"tap {Feed.Action(favourites, $"tap: {dairy} |")}");
        var folded = await app.WaitForPageAsync("== Food.Pages.MasterPage", $"tap: {dairy} |", app.Name(Bananas));
        Assert.DoesNotContain(app.Name(Milk), folded);
    }

    [Fact]
    public async Task Anonymous_TheQuickShopOffersToSignIn()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        var logIn = Text(QuickShopTextResource.ResourceManager, "Anonymous_LogIn_Button");
        await OpenAsync(app, false, logIn);

        app.Send($"tap {logIn}");

        await app.WaitForPageAsync("== Food.Pages.LoadingPage", Text(OffersTextResource.ResourceManager, "LoadingPage_SignInPage_LogIn"));
    }

    [Fact]
    public async Task TheTickedFavourites_GoToTheServersCart_AndTheCountFollows()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var favourites = await FavouritesAsync(app);

        app.Send($"tap {Feed.ActionBefore(favourites, app.Name(Milk))}");
        app.Send($"tap {Feed.ActionBefore(favourites, app.Name(Bananas))}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "checkbox: on\n");
        app.Send($"tap {Text(QuickShopTextResource.ResourceManager, "Connected_Favourites_AddToCart")}");

        await app.WaitForPageAsync("== Food.Pages.MasterPage", "<IconCart>\n   2\n");
        Assert.Equal([(Milk, 1), (Bananas, 1)], app.Account().Cart.Entries.Select(x => (x.Sku, x.Qty)));
    }

    [Fact]
    public async Task ExportingTheFavourites_SharesTheirListAsTheAppWritesIt()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        await FavouritesAsync(app);

        app.Send($"tap {Text(QuickShopTextResource.ResourceManager, "Connected_Favourites_Export")}");
        var all = Text(QuickShopTextResource.ResourceManager, "Connected_Favourites_AllMyFavourites").Replace("{count}", "3");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", all);
        app.Send($"tap {all}");

        var shared = await app.WaitForReportAsync("share:");
        var quantity = Text(QuickShopTextResource.ResourceManager, "ExportProductList_Quantity");
        var lines = app.Account().Favourites.Entries.Select(x => $"[ ] {app.Name(x.Sku)} ({quantity} 1 un)\\n");
        Assert.Equal($"-- share: {Text(QuickShopTextResource.ResourceManager, "ExportProductList_MyFavourites")} {string.Concat(lines)} ", shared);
    }

    [Fact]
    public async Task TheOrderUnderWay_ShowsItsStepInTheDrawer_AndDetailsAndModifyOpenItsPage()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var order = app.Account().Orders.Single(x => x.Status == "PENDING_PICKING");
        var details = Text(OffersTextResource.ResourceManager, "OrderStatus_OrderDetails");
        var feed = await FeedAsync(app, true, details);

        Assert.Contains(Text(OffersTextResource.ResourceManager, "OrderStatus_In_Progress"), Feed.Around(feed, details, 0));
        Assert.Contains(app.Server.Store(order.StoreId)!.Name, Feed.Around(feed, details, 0));
        foreach (var button in new[] { details, Text(OffersTextResource.ResourceManager, "OrderStatus_ModifyOrder_Button") })
        {
            app.Send($"tap {button}");
            await app.WaitForPageAsync("== Food.Pages.MasterPage", $"/orders/{order.Id} 200: ");
            app.Send("tap <IconClose>");
            await app.WaitForPageAsync("== Food.Pages.MasterPage", details);
        }
    }

    [Fact]
    public async Task TheHistory_ListsTheCompletedOrdersNewestFirst_TenAPage()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        var account = app.Account();
        // Eleven more delivered orders, older than the seed's, each of its own total.
        for (var i = 1; i <= 11; i++)
            account.Orders.Add(new Order { Id = $"9{i:00}", Date = app.Server.Today.AddDays(-50 - i), Status = "DELIVERED", Type = "SALES",
                Service = "PICKUP", StoreId = Feed.Store, Entries = [new FoodApiServer.Entry { Sku = Bananas, Qty = i }] });
        var completed = account.Orders.Where(x => x.Status is "DELIVERED" or "CANCELLED").OrderByDescending(x => x.Date)
            .Select(x => $"- {ServerState.Money(ApiShapes.Total(app.Server, x.Entries), "fr")}\n").ToList();
        var myOrders = Text(QuickShopTextResource.ResourceManager, "Connected_PreviousOrders_MyOrders");
        await OpenAsync(app, true, myOrders);

        app.Send($"tap {myOrders}");

        var history = await app.WaitForPageAsync("== Food.Pages.MasterPage", [Text(AccountTextResource.ResourceManager, "OrderHistory_Title"), .. completed.Take(10)]);
        Assert.Equal(completed.Take(10), completed.Take(10).OrderBy(history.IndexOf));
        Assert.DoesNotContain(completed[10], history);
        app.Send($"tap {Feed.Action(history, "button: 2")}");
        var next = await app.WaitForPageAsync("== Food.Pages.MasterPage", [.. completed.Skip(10)]);
        Assert.DoesNotContain(completed[0], next);
    }
}
