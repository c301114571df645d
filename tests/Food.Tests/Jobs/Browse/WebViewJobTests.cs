/*
 * Opens each web view from the Valrolia main page and leaves it again, checking that the page
 * printed afterwards holds no "web view: " line. Every test taps through TapAsync, which sends a
 * tap and waits for a page with the Shown header and the given texts. The site's own Fermer button
 * closes the cart, checkout, time slot and newsletters pages. The aisle page uses the back arrow,
 * and the flyer test goes through its tab. The last test reaches the cart from the debug menu
 * while the server is in maintenance.
 */
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using Xunit;
using static Food.Tests.Jobs.Accounts.Accounts;

namespace Food.Tests.Jobs.Browse;

/// <summary>
/// The web views a user opens from the head's start and leaves again: the cart and checkout, the delivery
/// notification's service and time slot page and the profile's newsletters (each closed by the site's own control,
/// which posts closeWebView to the app), an aisle's products (the back arrow) and the flyer (its tab shows the flyers
/// again after a product was followed); and the feature pages' cart page opened from the debug menu before the app has
/// a session (the web view gets no cookies).
/// </summary>
public class WebViewJobTests
{
    /// <summary>
    /// Every screen in these tests, web views included, is printed under the MasterPage header,
    /// except the debug-menu case.
    /// </summary>
    private const string Shown = "== Food.Pages.MasterPage";

    private static string Close => "button: Fermer";

    /// <summary>
    /// The feed's delivery notification text; its presence proves the app is back on the feed.
    /// </summary>
    private static string Notification => Offers("DeliveryServiceNotification_ModifyMyService");

    [Fact]
    public async Task TheCart_IsClosedByTheSite_BackOnTheFeed()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await SearchJobTests.OpenFeedAsync(app);
        await app.TapAsync("button: <IconCart>", Shown, "/cart 200: ", Close);

        var feed = await app.TapAsync(Close, Shown, Notification);

        Assert.DoesNotContain("web view: ", feed);
    }

    [Fact]
    public async Task TheCheckout_PlacesTheOrder_AndIsClosedByTheSite_BackOnTheFeed()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // Two units of product 20000001 are put in the account's cart on the server before the app
        // starts showing it, so checkout has something to order.
        app.Server.Add(app.Account().Cart, "20000001", 2, false, null, null);
        // Orders are counted before checkout, so the check below needs exactly one new order.
        var orders = app.Account().Orders.Count;
        await SearchJobTests.OpenFeedAsync(app);
        await app.TapAsync("button: <IconCart>", Shown, "/cart 200: ", Close);
        await app.TapAsync("link: Paiement", Shown, "/checkout 200: ", "Place the order");
        // "placed" is what the checkout page prints after the order button.
        await app.TapAsync("button: Place the order", Shown, "placed", Close);

        var feed = await app.TapAsync(Close, Shown, Notification);

        Assert.DoesNotContain("web view: ", feed);
        Assert.Equal(orders + 1, app.Account().Orders.Count);
    }

    [Fact]
    public async Task TheTimeSlotPage_BooksASlot_AndOnClosingTheFeedsNotificationShowsIt()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await SearchJobTests.OpenFeedAsync(app);
        await app.TapAsync("button: <IconNotificationGrocery>", Shown, "/timeslots 200: ", Close);
        await app.TapAsync("button: Book", Shown, "Booked: ", Close);
        // The slot booked on the site is read back from the server's cart to build the expected
        // notification text.
        var slot = app.Account().Cart.Slot!.Value;

        // The notification prints the slot's date as dd-MM-yyyy and its hour range; a slot at
        // 14:00 reads "de 14h à 15h".
        var feed = await app.TapAsync(Close, Shown, Notification, $"{slot:dd-MM-yyyy}, de {slot.Hour}h à {slot.Hour + 1}h");

        Assert.DoesNotContain("web view: ", feed);
    }

    [Fact]
    public async Task TheNewsletters_AreClosedByTheSite_BackOnTheProfile()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // Opened with the first tutorial bubble still shown; the profile is reached without
        // dismissing it.
        await Feed.Feed.OpenAsync(app, carousel: false, shown: Offers("TutorialBubble_First_Title"));
        await OpenProfileAsync(app);
        await app.TapAsync($"button: {Account("ProfileAndPreferences_NewslettersAndSurvey")}", Shown, "/card-consent 200: ", Close);

        // Closing returns to the profile, recognised by its log-out text.
        var profile = await app.TapAsync(Close, Shown, Account("ProfileAndPreferences_LogOut"));

        Assert.DoesNotContain("web view: ", profile);
    }

    [Fact]
    public async Task AnAislesProducts_ShowTheBackArrowAndTheBottomMenu_BackToTheAisle()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await SearchJobTests.OpenFeedAsync(app);
        var dairy = app.Server.Seed.Aisles[1];
        await app.TapAsync(Generic("Menu_Aisles"), Shown, "button: " + dairy.Name.Fr);
        await app.TapAsync("button: " + dairy.Name.Fr, Shown, "button: " + dairy.Children![1].Name.Fr);
        var leaf = await app.TapAsync("button: " + dairy.Children[1].Name.Fr, Shown, $"/allees/{dairy.Children[1].Slug} 200: ");
        Assert.Contains("button: " + Generic("Menu_Flyer"), leaf);

        // The back arrow must lead to the dairy aisle's sub-aisle list, shown by its first child.
        var aisle = await app.TapAsync("button: <IconLongArrowLeft>", Shown, "button: " + dairy.Children[0].Name.Fr);

        Assert.DoesNotContain("web view: ", aisle);
    }

    [Fact]
    public async Task TheFlyerTab_AfterAProductWasFollowed_ShowsTheFlyersAgain()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await SearchJobTests.OpenFeedAsync(app);
        var flyer = Generic("Menu_Flyer");
        await app.TapAsync("button: " + flyer, Shown, "/fr/flyer 200: ", "link: Bananes");
        await app.TapAsync("link: Bananes", Shown, "/products/20000001 200: ");

        // The flyer tab is tapped again after a product page was opened inside it; it must load
        // the flyer list again.
        var flyers = await app.TapAsync("button: " + flyer, Shown, "/fr/flyer 200: ");

        Assert.Contains("link: Bananes", flyers);
    }

    [Fact]
    public async Task TheFeaturePagesCart_OpenedWithoutASession_LoadsTheSitesPage()
    {
        // In maintenance the app stops on MaintenancePage and never gets a session.
        await using var app = await HostSession.StartAsync("Valrolia", maintenance: true);
        await app.WaitForPageAsync("== Food.Pages.MaintenancePage", "<IconSettings>");
        await app.TapAsync("button: <IconSettings>", "== Food.Pages.DebugPages.DebugPage", "button: Features");
        await app.TapAsync("button: Features", "== ", "button: Cart");

        var cart = await app.TapAsync("button: Cart", "== Food.Pages.WebViewPage", "/cart 200: ");

        // "No session." is what the site's cart page prints when the request carries no session
        // cookies.
        Assert.Contains("No session.", cart);
    }
}
