/*
 * Exercises app links, the network banner and the debug menu's pages through a HostSession. The
 * debug menu is reached from MaintenancePage's settings button, with the server put in maintenance
 * at start, or from the visitor's account tab. OpenDebugMenuAsync and OpenAsync keep every page
 * step as "tap, then wait for the page type". FollowedAtStartAsync covers links received before
 * the main page exists. Numbered taps such as "tap 1" or "tap 12" address the printed actions of
 * the current page; on the debug pages, 1 leads back one level.
 */
using System.Text.RegularExpressions;
using Food.Resources;
using Food.Tests.Jobs.Accounts;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using Xunit;

namespace Food.Tests.Jobs.Debug;

/// <summary>
/// App links, the offline banner and the debug menu with its pages (feature toggles, environments, HTTP error
/// simulation, design-system gallery, feature tests), each head started as the README says: the debug menu from
/// MaintenancePage's settings button (the stand-in in maintenance) or the visitor's account tab, its pages driven as a
/// user does; app links and the network on the feed.
/// </summary>
public class DebugJobTests
{
    /// <summary>
    /// Requires a session started with maintenance: true; otherwise MaintenancePage never shows and
    /// the wait does not end.
    /// </summary>
    private static async Task<string> OpenDebugMenuAsync(HostSession app)
    {
        await app.WaitForPageAsync("== Food.Pages.MaintenancePage", GenericTextResource.MaintenancePage_Title);
        app.Send("tap <IconSettings>");
        return await app.WaitForPageAsync("== Food.Pages.DebugPages.DebugPage", "button: Features");
    }

    /// <summary>
    /// page is the type name below Food.Pages.DebugPages; only the header is awaited, and the
    /// printout is returned for checks.
    /// </summary>
    private static async Task<string> OpenAsync(HostSession app, string button, string page)
    {
        app.Send($"tap {button}");
        return await app.WaitForPageAsync($"== Food.Pages.DebugPages.{page}");
    }

    /// <summary>An app link kept on the greeting, then signing in (or skipping) to the offers: the main page shows the
    /// link's tab, its icon <paramref name="tab"/>.</summary>
    private static async Task FollowedAtStartAsync(HostSession app, string link, bool signIn, string tab)
    {
        // The link is sent while the greeting's skip button shows, before any main page exists.
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);

        app.Send($"link {link}");
        // "page" asks for a fresh printout, so the wait after the link starts from the page as it
        // stands.
        app.Send("page");
        await Feed.Feed.OpenAsync(app, signIn, carousel: false);

        // One more printout is needed after the feed opens because the tab switch from the link
        // can happen after the feed has printed.
        app.Send("page");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"image: {tab}");
    }

    [Theory]
    [InlineData("Valrolia")]
    [InlineData("BranoZo")]
    public async Task MaintenancePagesSettings_OpenTheDebugMenuAndItsPages(string head)
    {
        await using var app = await HostSession.StartAsync(head, maintenance: true);
        var menu = await OpenDebugMenuAsync(app);

        // Each button is paired with the debug page type it must open.
        foreach (var (button, page) in new[] { ("Debug flags", "FeatureTogglePages.FeatureTogglePage"), ("Simulations", "EnvironmentPages.SimulationPage"),
            ("Simulations Http", "EnvironmentPages.SimulationHttpPage"), ("Design System", "DesignSystemPages.DesignSystemPage"), ("Features", "FeaturePages.FeaturesPage") })
        {
            Assert.Contains($"button: {button}", menu);
            await OpenAsync(app, button, page);
            // Action 1 returns to the debug menu, which must print before the next button is
            // tapped.
            app.Send("tap 1");
            await app.WaitForPageAsync("== Food.Pages.DebugPages.DebugPage");
        }
    }

    [Fact]
    public async Task TheLargeCouponsFeature_BeforeAnyUserIsCached_ShowsTheCoupons()
    {
        await using var app = await HostSession.StartAsync("BranoZo", maintenance: true);
        await OpenDebugMenuAsync(app);
        await OpenAsync(app, "Features", "FeaturePages.FeaturesPage");

        // No coupon of the stand-in is a product of Quebec or Canada: no tile reads the icon, which needs a cached user.
        app.Send("tap Large coupons (343px)");
        // The page must load the first coupon's image, and no crash may have been reported on the
        // way.
        await app.WaitForPageAsync("== Food.Pages.DebugPages.FeaturePages.LargeCouponsPage", "/images/coupons/1001.png");
        Assert.DoesNotContain(app.Reported, x => x.StartsWith("-- crash report"));
    }

    [Fact]
    public async Task TheVisitorsAccountTab_OpensTheDebugMenu_AndItsConfirmKeepsTheSession()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Accounts.Accounts.OpenAccountAsync(app, signIn: false, "Debug");

        await app.TapAsync("Debug", "== Food.Pages.DebugPages.DebugPage", "button: Features");
        await OpenAsync(app, Feed.Feed.Fr(GenericTextResource.ResourceManager, "DebugView_FeaturesToggle"), "FeatureTogglePages.FeatureTogglePage");
        // Confirmer on the toggles page restarts the app into the visitor's feed, checked below.
        app.Send("tap Confirmer");

        await Feed.Feed.LoadedAsync(app, signedIn: false);
        // The five-second wait leaves time for a late alert or crash after the feed has loaded,
        // before the reports are checked.
        await Task.Delay(TimeSpan.FromSeconds(5));
        app.Send("page");
        await app.WaitForPageAsync("== Food.Pages.MasterPage");
        Assert.DoesNotContain(app.Reported, x => x.StartsWith("-- alert") || x.StartsWith("-- crash report"));
    }

    [Fact]
    public async Task ATurnedOffToggle_IsSaved_AndTheNextStartShowsNoAds()
    {
        await using var app = await HostSession.StartAsync("Valrolia", maintenance: true);
        await OpenDebugMenuAsync(app);
        var toggles = await OpenAsync(app, "Debug flags", "FeatureTogglePages.FeatureTogglePage");
        // Action 2 is the Enable Ads switch, which starts on.
        Assert.Contains("Enable Ads\n   [2] switch: on", toggles);

        app.Send("tap 2");
        await app.WaitForPageAsync("== Food.Pages.DebugPages.FeatureTogglePages.FeatureTogglePage", "[2] switch: off");
        app.Send("tap Confirmer");
        await app.WaitForPageAsync("== Food.Pages.MasterPage");
        // Maintenance is turned off before the restart so the next start reaches the feed and
        // shows whether ads load.
        app.Server.Maintenance = false;
        app.Restart();

        var feed = await Feed.Feed.OpenAsync(app, signIn: false);
        Assert.DoesNotContain("/images/ads/", feed);
    }

    [Fact]
    public async Task TheSimulatedApi_ChosenOnAnotherEnvironment_RestartsTheAppOnIt()
    {
        await using var app = await HostSession.StartAsync("BranoZo", maintenance: true);
        await OpenDebugMenuAsync(app);
        await OpenAsync(app, "Simulations", "EnvironmentPages.SimulationPage");
        // Entries 2 and 3 are filled in order; entry 3 is typed only once it is printed.
        app.Send("type 2 PPR1");
        await app.WaitForPageAsync("== Food.Pages.DebugPages.EnvironmentPages.SimulationPage", "[3] entry:");
        app.Send("type 3 9.0");
        app.Send("tap 7");
        // Switch 7 must read on and button 12 must be printed before it is tapped.
        var page = await app.WaitForPageAsync("== Food.Pages.DebugPages.EnvironmentPages.SimulationPage", "[7] switch: on", "[12] button:");

        app.Send("tap 12");

        // The stand-in is still in maintenance: the greeting shows because the simulated API answers now.
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);
        // Maintenance was never turned off, so the greeting must come from the simulated API.
        Assert.True(app.Server.Maintenance);
    }

    [Fact]
    public async Task TheChosenCall_IsAnsweredWithTheChosenError_AndTheFeedShowsIt()
    {
        await using var app = await HostSession.StartAsync("Valrolia", maintenance: true);
        await OpenDebugMenuAsync(app);
        await OpenAsync(app, "Simulations Http", "EnvironmentPages.SimulationHttpPage");
        // Picker 2 takes the status code and picker 3 the call it applies to; both values must be
        // printed before action 5 applies them.
        app.Send("type 2 500");
        app.Send("type 3 GetPersonalizedFlyersAsync");
        await app.WaitForPageAsync("== Food.Pages.DebugPages.EnvironmentPages.SimulationHttpPage", "picker: 500", "picker: GetPersonalizedFlyersAsync");
        app.Send("tap 5");
        await app.WaitForPageAsync("== Food.Pages.DebugPages.EnvironmentPages.SimulationHttpPage", "La configuration des erreurs est prête.");

        // Out of maintenance the feed asks for the flyer: the simulated 500, not the stand-in, answers it.
        app.Server.Maintenance = false;
        // The first tap 1 returns to the debug menu, and the second leaves it.
        app.Send("tap 1");
        await app.WaitForPageAsync("== Food.Pages.DebugPages.DebugPage");
        app.Send("tap 1");
        // The app starts again from its greeting; the visitor's feed shows the error.
        await Feed.Feed.OpenAsync(app, signIn: false, carousel: false, Feed.Feed.Fr(GenericTextResource.ResourceManager, "Error_Generic_Message"));
    }

    [Fact]
    public async Task FeaturePages_ReportACrash_AndOfferTheNetworkRetryDialog()
    {
        await using var app = await HostSession.StartAsync("Valrolia", maintenance: true);
        await OpenDebugMenuAsync(app);
        await OpenAsync(app, "Features", "FeaturePages.FeaturesPage");
        await OpenAsync(app, "Crashlytics", "FeaturePages.CrashlyticsPage");
        app.Send("type 2 the tester's crash");
        app.Send("tap Submit");
        // The typed text must come back inside the exception message of the crash report.
        Assert.Contains("CrashlyticsPageException: the tester's crash", await app.WaitForReportAsync("crash report:"));

        app.Send("tap 1");
        await app.WaitForPageAsync("== Food.Pages.DebugPages.FeaturePages.FeaturesPage");
        await OpenAsync(app, "Network errors", "FeaturePages.NetworkErrorsPage");
        app.Send("tap 2");
        // Action 2 shows the generic error message with a retry button as action 4.
        await app.WaitForPageAsync("== Food.Pages.DebugPages.FeaturePages.NetworkErrorsPage", GenericTextResource.Error_Generic_Message, "[4] button:");

        app.Send("tap 1");
        await app.WaitForPageAsync("== Food.Pages.DebugPages.FeaturePages.FeaturesPage");
        await OpenAsync(app, "StatusBar Page", "FeaturePages.StatusBarPage");
        app.Send("tap 2");
        // Action 2 must report a red status bar with light content.
        Assert.Contains("status bar #FF0000 LightContent", await app.WaitForReportAsync("screen: status bar"));
    }

    [Fact]
    public async Task EachGalleryPage_Opens()
    {
        await using var app = await HostSession.StartAsync("BranoZo", maintenance: true);
        await OpenDebugMenuAsync(app);
        var gallery = await OpenAsync(app, "Design System", "DesignSystemPages.DesignSystemPage");
        // Every numbered button on the gallery page is taken as one gallery page to visit.
        var pages = Regex.Matches(gallery, @"\[(\d+)\] button: (.+)").Select(x => x.Groups[1].Value).ToList();
        // More than 20 buttons guards against a gallery printed before its list has loaded.
        Assert.True(pages.Count > 20);

        foreach (var n in pages)
        {
            app.Send($"tap {n}");
            var page = await app.WaitForPageAsync("== Food.Pages.DebugPages.DesignSystemPages.");
            // The header line must not name the gallery itself, which shows the tap opened another
            // page.
            Assert.DoesNotContain("DesignSystemPage ", page.Split('\n')[0]);
            app.Send("tap 1");
            await app.WaitForPageAsync("== Food.Pages.DebugPages.DesignSystemPages.DesignSystemPage");
        }
        // None of the pages may have printed a crash report or an error.
        Assert.DoesNotContain(app.Reported, x => x.StartsWith("-- crash report") || x.StartsWith("-- error"));
    }

    [Fact]
    public async Task AnAppLink_OpensItsTab_OnTheRunningApp()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        await Feed.Feed.OpenAsync(app, signIn: false, carousel: false);

        // Sent while the app is running on the feed, the account link must select the account tab.
        app.Send("link https://www.branozo.example/en/my-account/account-overview");

        await app.WaitForPageAsync("== Food.Pages.MasterPage", "image: icon_account_selected");
    }

    [Fact]
    public async Task AnAppLink_ThatStartsTheApp_OpensItsTab_OnceTheMainPageShows()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        await FollowedAtStartAsync(app, "https://www.branozo.example/en/my-account/account-overview", false, "icon_account_selected");
    }

    [Fact]
    public async Task AnAisleLink_FollowedAtSignIn_LeavesTheOffersTutorialOut_AlsoWhenTheOffersOpenLater()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await FollowedAtStartAsync(app, "https://www.grocer.example/aisles/fruits-vegetables", true, "icon_aisles_selected");

        app.Send($"tap {Feed.Feed.Fr(GenericTextResource.ResourceManager, "Menu_Offers")}");
        await Feed.Feed.LoadedAsync(app, signedIn: true);
        app.Send($"tap {Feed.Feed.Fr(GenericTextResource.ResourceManager, "Menu_QuickShop")}");
        var quickShop = await app.WaitForPageAsync("== Food.Pages.MasterPage", "image: icon_quick_shop_selected");

        // Neither the aisle link nor the later visit to the offers may bring back the tutorial's
        // first bubble.
        Assert.DoesNotContain(Feed.Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_First_Content"), quickShop);
    }

    [Fact]
    public async Task AStoreLink_FollowedAtSignIn_LeavesTheMenuTakingTaps_OnceAStoreIsChosen()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);
        app.Send("link https://www.grocer.example/trouver-une-epicerie");
        app.Send("page");
        await Feed.Feed.SeeOffersAsync(app, signIn: true);
        await Accounts.Accounts.ChooseStoreAsync(app, 6141);
        await app.WaitForPageAsync("== Food.Pages.MasterPage");

        app.Send($"tap {Accounts.Accounts.Generic("Menu_Account")}");
        // The wait ends at whichever comes first: a report that the tap was not taken, or the
        // account tab selected.
        var seen = await app.WaitForEitherAsync("== Food.Pages.MasterPage", x => x.StartsWith("-- it does not take") || x.Contains("image: icon_account_selected"));
        Assert.DoesNotContain(Accounts.Accounts.Offers("TutorialBubble_First_Content"), seen);
        // A "== " start means a page printed first, so the tap was taken rather than refused.
        Assert.StartsWith("== ", seen);
    }

    [Fact]
    public async Task ACouponsLink_DuringTheSignInsStoreChoice_OpensTheCoupons_OnceTheMainPageShows()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        // The link is handed in while the sign-in asks for a store; the coupons must show once the
        // main page does.
        await Feed.Feed.SeeOffersAsync(app, signIn: true, link: "https://www.grocer.example/en/coupons");

        await app.WaitForPageAsync("== Food.Pages.MasterPage", Accounts.Accounts.Offers("AllCoupons_AvailableCoupons"));
    }

    [Fact]
    public async Task OfflineShowsTheBanner_AndBackOnlineTheRestoredOne()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.Feed.OpenAsync(app, signIn: false);

        app.Send("network off");
        // The network title banner must appear while the network is off, and the
        // restored-connection banner once it is back on.
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Feed.Feed.Fr(GenericTextResource.ResourceManager, "Error_Network_Title"));
        app.Send("network on");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Feed.Feed.Fr(GenericTextResource.ResourceManager, "ConnectivityRetreived_Title"));
    }
}
