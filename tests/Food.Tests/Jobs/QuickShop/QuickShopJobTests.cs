/*
 * Drives a head app through HostSession, tapping by the text each printed page shows. Each test
 * starts a brand's session, reaches the quick shop through the feed and the menu, then checks the
 * printed pages and the test server's account (cart, orders, favourites). The helpers wrap
 * tap-and-wait steps. TapAsync waits for a page showing every given text, OpenAsync goes from the
 * feed to the quick shop, and FavouritesAsync goes on to the favourites tab. Server-side changes,
 * such as cart contents, order status or the card's owner, are made before the screen that loads
 * them opens, or the app would not see them.
 */
using Food.Resources;
using Food.Tests.Jobs.Accounts;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using FoodApiServer;
using Xunit;

namespace Food.Tests.Jobs.QuickShop;

using Feed = Food.Tests.Jobs.Feed.Feed;

/// <summary>
/// The quick shop's lists, the selected favourites to the cart, the favourites shared, the order under way and the
/// order history, each head started as the README says, the user going through the
/// screens against the stand-in's account.
/// </summary>
public class QuickShopJobTests
{
    /// <summary>
    /// SKUs of seeded products; app.Name turns a SKU into the name the pages print.
    /// </summary>
    private const string Milk = "20000006", Bread = "20000009", Bananas = "20000001", Carrots = "20000004";

    /// <summary>
    /// Looks up a resource's text through Feed.Fr, the lookup the feed tests use.
    /// </summary>
    private static string Text(System.Resources.ResourceManager resources, string name) => Feed.Fr(resources, name);

    /// <summary>
    /// The favourites tab's text, used both to find and to tap its button.
    /// </summary>
    private static string Favourites => Text(QuickShopTextResource.ResourceManager, "Connected_Tab_MyFavourites");

    /// <summary>
    /// The dairy aisle's header as printed, "tap: {name} |"; the same string finds the header, taps
    /// it and bounds the aisle with Feed.Around.
    /// </summary>
    private static string Dairy(HostSession app) => $"tap: {app.Server.Seed.Aisles.Single(x => x.Slug == "dairy-eggs").Name.Fr} |";

    /// <summary>Taps the button <paramref name="button"/> and returns the first page then printed that shows
    /// <paramref name="shown"/>.</summary>
    private static Task<string> TapAsync(HostSession app, string button, params string[] shown)
        => app.TapAsync($"button: {button}", _ => button, x => shown.All(x.Contains));

    /// <summary>The feed, then the menu's quick shop; returns the first page that shows <paramref name="shown"/>.</summary>
    private static async Task<string> OpenAsync(HostSession app, bool signIn, params string[] shown)
    {
        // The carousel flag is true only for Valrolia, whose feed shows the flyer carousel where
        // BranoZo's has the shop-online banner.
        await Feed.OpenAsync(app, signIn, app.Head == "Valrolia");
        // A signed-in user's quick shop shows the favourites tab button; a visitor's shows the
        // log-in title instead.
        var tab = signIn ? $"button: {Favourites}" : Text(QuickShopTextResource.ResourceManager, "Anonymous_LogIn_Title");
        // The tab's text is put first so that every awaited page is the quick shop, whatever extra
        // texts the caller asks for.
        return await TapAsync(app, Text(GenericTextResource.ResourceManager, "Menu_QuickShop"), [tab, .. shown]);
    }

    private static async Task<string> FavouritesAsync(HostSession app)
    {
        // Waits until the dairy header and the three seeded favourites are all on the page, so
        // later taps find their checkboxes.
        await OpenAsync(app, true);
        return await TapAsync(app, Favourites, Dairy(app), app.Name(Milk), app.Name(Bread), app.Name(Bananas));
    }

    [Fact]
    public async Task TheQuickShop_ListsTheAccountsUsualsPurchasesAndFavouritesByAisle_AndAnAisleFolds()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // Usuals: bought in two orders or more.
        var usuals = await OpenAsync(app, true, app.Name(Milk), app.Name(Bread));
        // Carrots are in the previous purchases but not among the usuals.
        Assert.DoesNotContain(app.Name(Carrots), usuals);

        // The previous purchases tab lists carrots along with the usuals.
        await TapAsync(app, Text(QuickShopTextResource.ResourceManager, "Connected_Tab_PreviousPurchases"), app.Name(Carrots), app.Name(Bananas), app.Name(Milk));

        var favourites = await TapAsync(app, Favourites, Dairy(app), app.Name(Bananas));
        // Milk must appear near the dairy header, inside its aisle, and not just anywhere on the
        // page.
        Assert.Contains(app.Name(Milk), Feed.Around(favourites, Dairy(app)));

        // Tapping the header folds the aisle: the awaited page still shows the header but no
        // longer shows milk.
        await app.TapAsync(Dairy(app), x => Feed.Action(x, Dairy(app)).ToString(), x => x.Contains(Dairy(app)) && !x.Contains(app.Name(Milk)));
    }

    [Fact]
    public async Task Anonymous_TheQuickShopOffersToSignIn()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var logIn = Text(QuickShopTextResource.ResourceManager, "Anonymous_LogIn_Button");
        // A visitor's quick shop must offer the log-in button.
        await OpenAsync(app, false, logIn);

        var signIn = Text(OffersTextResource.ResourceManager, "LoadingPage_SignInPage_LogIn");
        // The log-in button leads to the loading page's sign-in.
        await app.TapAsync($"button: {logIn}", _ => logIn, x => x.StartsWith("== Food.Pages.LoadingPage") && x.Contains(signIn));
    }

    [Fact]
    public async Task TheTickedFavourites_GoToTheServersCart_AndTheCountFollows()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await FavouritesAsync(app);

        // The checkbox printed just before a product's name ticks it. Split gives one piece more
        // than there are "checkbox: on", so a length of 2 means one box ticked.
        await app.TapAsync(app.Name(Milk), x => Feed.ActionBefore(x, app.Name(Milk)).ToString(), x => x.Split("checkbox: on").Length == 2);
        // A length of 3 means both milk and bananas are ticked.
        await app.TapAsync(app.Name(Bananas), x => Feed.ActionBefore(x, app.Name(Bananas)).ToString(), x => x.Split("checkbox: on").Length == 3);
        // The cart badge must read 2 after the add.
        await TapAsync(app, Text(QuickShopTextResource.ResourceManager, "Connected_Favourites_AddToCart"), "<IconCart>\n   2\n");

        // The server's cart holds each ticked product once, in the order ticked.
        Assert.Equal([(Milk, 1), (Bananas, 1)], app.Account().Cart.Entries.Select(x => (x.Sku, x.Qty)));
    }

    [Fact]
    public async Task AFavouriteTheServerRefuses_IsUnticked_AndTheQuickShopSaysSomeCouldNotBeAdded()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // The bananas are in the cart up to their maximum: the server refuses one more.
        var max = app.Server.Products[Bananas].MaxQuantity;
        app.Server.Add(app.Account().Cart, Bananas, max, false, null, null);
        await FavouritesAsync(app);

        await app.TapAsync(app.Name(Milk), x => Feed.ActionBefore(x, app.Name(Milk)).ToString(), x => x.Split("checkbox: on").Length == 2);
        await app.TapAsync(app.Name(Bananas), x => Feed.ActionBefore(x, app.Name(Bananas)).ToString(), x => x.Split("checkbox: on").Length == 3);
        var added = await TapAsync(app, Text(QuickShopTextResource.ResourceManager, "Connected_Favourites_AddToCart"),
            Text(AislesTextResource.ResourceManager, "AddToCart_MultipleErrors_DismissableNotification"));

        // The refused bananas come back unticked, while the milk that was added stays ticked.
        Assert.Contains($"[{Feed.ActionBefore(added, app.Name(Bananas))}] checkbox: off", added);
        Assert.Contains($"[{Feed.ActionBefore(added, app.Name(Milk))}] checkbox: on", added);
        // The bananas stay at their maximum, and the milk is added after them with quantity 1.
        Assert.Equal([(Bananas, max), (Milk, 1)], app.Account().Cart.Entries.Select(x => (x.Sku, x.Qty)));
    }

    /// <summary>At a store that sells nothing online the server has no cart: the add opens the service and time-slot
    /// page, as the feed's does.</summary>
    [Fact]
    public async Task AtAStoreWithNoCart_AddingTheTickedFavourites_OpensTheServiceAndTimeSlotPage()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.OpenAsync(app);
        var myStore = Text(AccountTextResource.ResourceManager, "Settings_FavoriteStore");
        // Opens the account menu and taps the favourite-store entry to choose another store.
        app.Send($"tap {Feed.Action(await app.TapAsync(Text(GenericTextResource.ResourceManager, "Menu_Account"), "== Food.Pages.MasterPage", myStore), myStore)}");
        // Store 6141 is the store with no server cart.
        await Accounts.Accounts.ChooseStoreAsync(app, 6141);
        await app.WaitForPageAsync("== Food.Pages.MasterPage", app.Server.Store(6141)!.Name);
        await TapAsync(app, Text(GenericTextResource.ResourceManager, "Menu_QuickShop"), $"button: {Favourites}");
        // The favourites are reloaded for the new store, and bread must be among them.
        await TapAsync(app, Favourites, app.Name(Bread));

        await app.TapAsync(app.Name(Bread), x => Feed.ActionBefore(x, app.Name(Bread)).ToString(), x => x.Contains("checkbox: on"));
        // The add button is tapped through the bread's page. The wait also ends on a crash report,
        // so the assertion below shows which of the two came.
        var added = await app.TapAsync(app.Name(Bread), _ => $"button: {Text(QuickShopTextResource.ResourceManager, "Connected_Favourites_AddToCart")}",
            x => x.StartsWith("-- crash report") || x.Contains("/timeslots 200: "));

        // The time-slot request must have been made.
        Assert.Contains("/timeslots 200: ", added);
    }

    [Fact]
    public async Task AFavouriteInTheCartSinceAnEarlierVisit_ItsPlusSetsTheQuantityToAdd_AndTheAddPutsItIn()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // In the cart before the list was loaded: the app does not know its cart entry.
        app.Server.Add(app.Account().Cart, Milk, 1, false, null, null);
        await FavouritesAsync(app);

        // Ticked, it shows the quantity to add.
        await app.TapAsync(app.Name(Milk), x => Feed.ActionBefore(x, app.Name(Milk)).ToString(), x => Feed.Around(x, app.Name(Milk), 2).EndsWith("1 un"));
        // The plus printed after milk's name raises the amount to add from 1 to 2.
        await app.TapAsync(app.Name(Milk), x => Feed.Action(x, "<IconPlus>", app.Name(Milk)).ToString(), x => Feed.Around(x, app.Name(Milk), 2).EndsWith("2 un"));
        // Adding puts the 2 on top of the 1 already in the cart, and the badge reads 3.
        await TapAsync(app, Text(QuickShopTextResource.ResourceManager, "Connected_Favourites_AddToCart"), "<IconCart>\n   3\n");

        // The cart must hold a single milk entry of quantity 3, not two separate entries.
        Assert.Equal([(Milk, 3)], app.Account().Cart.Entries.Select(x => (x.Sku, x.Qty)));
        Assert.DoesNotContain(app.Reported, x => x.StartsWith("-- crash report"));
    }

    [Fact]
    public async Task ExportingTheFavourites_SharesTheirListAsTheAppWritesIt()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        await FavouritesAsync(app);

        // Three seeded favourites fill in the count of the export choice.
        var all = Text(QuickShopTextResource.ResourceManager, "Connected_Favourites_AllMyFavourites").Replace("{count}", "3");
        await TapAsync(app, Text(QuickShopTextResource.ResourceManager, "Connected_Favourites_Export"), all);
        // Waits for the host's share report instead of a page.
        var shared = await app.TapAsync($"button: {all}", _ => all, x => x.StartsWith("-- share:"));

        var quantity = Text(QuickShopTextResource.ResourceManager, "ExportProductList_Quantity");
        // Each favourite becomes one line in the account's favourites order. The expected "\\n" is
        // a backslash and an n, not a line break, because that is how the report prints it.
        var lines = app.Account().Favourites.Entries.Select(x => $"[ ] {app.Name(x.Sku)} ({quantity} 1 un)\\n");
        // The report must match exactly: the title, the lines joined, and a trailing space.
        Assert.Equal($"-- share: {Text(QuickShopTextResource.ResourceManager, "ExportProductList_MyFavourites")} {string.Concat(lines)} ", shared);
    }

    // The feed's order drawer is for a signed-in user who is not a member (a member's feed has none): the account's
    // card is released, and its invitation to join answered "not now".
    private static async Task<string> NonMembersFeedAsync(HostSession app, string details)
    {
        // With no owner on the account's only card the user is not a member, so the feed gets the
        // order drawer. Single fails if the account has other than one card.
        app.Server.CardsOf(app.Account()).Single().Owner = null;
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_LogIn);
        app.Send($"tap {OffersTextResource.LoadingPage_SignInPage_LogIn}");
        // After signing in, the user picks the feed's store.
        await Accounts.Accounts.ChooseStoreAsync(app, Feed.Store);
        var seeOffers = Text(OffersTextResource.ResourceManager, "OnboardingPage_Dortevik_SeeMyOffers");
        // Declining to join leads to the onboarding page whose see-offers button opens the feed.
        await app.TapAsync(Text(AccountTextResource.ResourceManager, "JoinProgram_Dortevik_NotInterested_Button"), "== Food.Pages.Onboarding.OnboardingPage_Dortevik", seeOffers);
        app.Send($"tap {seeOffers}");
        // Returns once the feed shows the order details button, which belongs to the drawer.
        return await Feed.LoadedAsync(app, true, shown: details);
    }

    [Fact]
    public async Task TheOrderUnderWay_ShowsItsStepInTheDrawer_AndDetailsAndModifyOpenItsPage()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // Single requires exactly one seeded order under way.
        var order = app.Account().Orders.Single(x => x.Status == "PENDING_PICKING");
        var details = Text(OffersTextResource.ResourceManager, "OrderStatus_OrderDetails");
        var feed = await NonMembersFeedAsync(app, details);

        // The drawer's line around the details button shows the in-progress step and the order's
        // store.
        Assert.Contains(Text(OffersTextResource.ResourceManager, "OrderStatus_In_Progress"), Feed.Around(feed, details, 0));
        Assert.Contains(app.Server.Store(order.StoreId)!.Name, Feed.Around(feed, details, 0));
        // Both the details and the modify buttons must request this order's page, and the back
        // arrow must return to the feed's drawer.
        foreach (var button in new[] { details, Text(OffersTextResource.ResourceManager, "OrderStatus_ModifyOrder_Button") })
        {
            await TapAsync(app, button, $"/orders/{order.Id} 200: ");
            await TapAsync(app, "<IconLongArrowLeft>", details);
        }
    }

    [Fact]
    public async Task AnOrderInDelivery_OffersNoChange_AndTheHistoryShowsTheCancelledOrderAsCancelled()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var order = app.Account().Orders.Single(x => x.Status == "PENDING_PICKING");
        (order.Status, order.Service) = ("IN_DELIVERY", "HOME_DELIVERY");
        var details = Text(OffersTextResource.ResourceManager, "OrderStatus_OrderDetails");
        var myOrders = Text(QuickShopTextResource.ResourceManager, "Connected_PreviousOrders_MyOrders");
        var previous = Text(QuickShopTextResource.ResourceManager, "Connected_Tab_PreviousPurchases");

        var feed = await NonMembersFeedAsync(app, details);
        // An order in delivery has no modify button in its drawer.
        Assert.DoesNotContain(Text(OffersTextResource.ResourceManager, "OrderStatus_ModifyOrder_Button"), Feed.Around(feed, details, 0));

        // A non-member's quick shop starts on the previous purchases.
        await TapAsync(app, Text(GenericTextResource.ResourceManager, "Menu_QuickShop"), $"button: {previous}", myOrders);
        // The history line of the seeded cancelled order shows its cancelled label, its store and
        // its total.
        var cancelled = app.Account().Orders.Single(x => x.Status == "CANCELLED");
        await TapAsync(app, myOrders, $"{Text(AccountTextResource.ResourceManager, "OrderStatus_Cancelled")}\n   {app.Server.Store(cancelled.StoreId)!.Name} - "
            + ServerState.Money(ApiShapes.Total(app.Server, cancelled.Entries), "fr"));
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
        // The expected history lines, newest first, formatted as the page prints a total.
        var completed = account.Orders.Where(x => x.Status is "DELIVERED" or "CANCELLED").OrderByDescending(x => x.Date)
            .Select(x => $"- {ServerState.Money(ApiShapes.Total(app.Server, x.Entries), "fr")}\n").ToList();
        var myOrders = Text(QuickShopTextResource.ResourceManager, "Connected_PreviousOrders_MyOrders");
        var title = Text(AccountTextResource.ResourceManager, "OrderHistory_Title");
        await OpenAsync(app, true, myOrders);

        // The first page must show the title and the ten newest lines.
        var history = await TapAsync(app, myOrders, [title, .. completed.Take(10)]);

        // Sorting the ten by their place on the page leaves them unchanged only if the page lists
        // them newest first.
        Assert.Equal(completed.Take(10), completed.Take(10).OrderBy(history.IndexOf));
        // The eleventh line does not appear on the first page.
        Assert.DoesNotContain(completed[10], history);
        // The arrows lead to pages there are: none before the first, none past the last, also once back from an order.
        Assert.False(await TakesTapAsync(app, "<IconArrowLeft>", title, completed[0]));
        // The page-2 button shows every line after the tenth.
        var next = await app.TapAsync("button: 2\n", x => Feed.Action(x, "button: 2").ToString(), x => completed.Skip(10).All(x.Contains));
        Assert.DoesNotContain(completed[0], next);
        // The right arrow is not taken on page 2, so page 2 is the last page.
        Assert.False(await TakesTapAsync(app, "<IconArrowRight>", title, completed[10]));
        var completedOrders = Text(AccountTextResource.ResourceManager, "OrdersHistory_CompletedOrders");
        // The button after the completed-orders heading opens an order; its request goes to one of
        // the ids that start with 9.
        await app.TapAsync(completed[10], x => Feed.Action(x, "button: ", completedOrders).ToString(), x => x.Contains("/orders/9") && x.Contains(" 200: "));
        // Back from the order, the history is on its first page again, and the left arrow must
        // still be refused there.
        await TapAsync(app, "<IconLongArrowLeft>", title, completed[0]);
        Assert.False(await TakesTapAsync(app, "<IconArrowLeft>", title, completed[0]));
    }

    /// <summary>Taps the history's <paramref name="arrow"/> and tells whether it took the tap: the host says it did not,
    /// or the history (down to its <paramref name="title"/>) shows another page, without <paramref name="order"/>.</summary>
    private static async Task<bool> TakesTapAsync(HostSession app, string arrow, string title, string order)
    {
        app.Send($"tap {arrow}");
        // A page report starts with "== ", and the host's refusal starts with "-- ". The && binds
        // tighter than ||, so a page counts only when it shows the title without the given order.
        return !(await app.WaitForEitherAsync("== ", x => x.StartsWith("-- it does not take") || x.Contains(title) && !x.Contains(order))).StartsWith("-- ");
    }
}
