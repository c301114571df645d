/*
 * Tests MasterPage's tab navigation on a MemberApp fixture shared by the whole class, with a
 * member already signed in. Before each test, InitializeAsync resets the app to the Offers tab
 * with every tab at its root and no modal open. Every read and every action on the page goes
 * through OnMain, which runs on the app's main thread; an assert that fails there comes back
 * through the returned task. The tests move through the page with SwitchToTabAsync, pushes, pops
 * and modals, or by tapping the page's own buttons. A tap is followed by SettleAsync so that the
 * work it starts can finish before the result is read.
 */
using Food.Definitions.Enums;
using Food.Pages;
using Food.Tests.Resources;
using Food.Views.AislesViews;
using Food.Views.OffersViews;
using Food.Views.QuickShopViews;
using Food.Views.WebViews;
using JalbeRa.Controls;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Screens;

/// <summary>
/// MasterPage's tabs, in the BranoZo head with a member signed in: the five tabs and the other names that lead to
/// them, each tab's own stack of views, the bottom menu's taps, the back button, pushes onto another tab and the
/// modals over the tabs.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class MasterPageTests(MemberApp member) : IClassFixture<MemberApp>, IAsyncLifetime
{
    /// <summary>
    /// The five tabs, in the order EachTabShowsItsOwnFirstScreen visits them.
    /// </summary>
    private static readonly NavigationStackEnum[] Tabs =
        [NavigationStackEnum.Offers, NavigationStackEnum.Flyer, NavigationStackEnum.Aisles, NavigationStackEnum.QuickShop, NavigationStackEnum.Account];

    /// <summary>
    /// Read from Food.App each time it is used, so a test always works on the main page the app
    /// currently holds.
    /// </summary>
    private MasterPage Master => Food.App.MasterPage!;

    /// <summary>
    /// Wraps HeadlessApp.OnMainAsync, which gives up after 60 seconds if the work never finishes.
    /// </summary>
    private Task<T> OnMain<T>(Func<Task<T>> work) => member.App.OnMainAsync(work);

    private Task OnMain(Func<Task> work) => member.App.OnMainAsync(work);

    /// <summary>Each test starts on the Offers tab, every tab at its root, no modal.</summary>
    public Task InitializeAsync() => member.ResetAsync(NavigationStackEnum.Offers);

    /// <summary>
    /// Nothing to undo here; the next test's InitializeAsync does the reset.
    /// </summary>
    public Task DisposeAsync() => Task.CompletedTask;

    /// <summary>
    /// A plain throwaway screen holding a label; the tests compare these screens by reference, and
    /// the name only tells them apart.
    /// </summary>
    private static CustomContentView Screen(string name) => new() { Content = new Label { Text = name } };

    #region The tabs

    [Fact]
    public async Task ANewMainPageOpensOnTheOffersFeed()
    {
        // This page is built on the main thread but never shown in the window, so the tab and view
        // it reads are the ones the page starts with.
        var (tab, view) = await OnMain(() =>
        {
            var page = new MasterPage();
            return Task.FromResult((page.CurrentTab, page.CurrentContentView));
        });

        Assert.Equal(NavigationStackEnum.Offers, tab);
        Assert.IsType<OffersView>(view);
    }

    [Fact]
    public async Task EachTabShowsItsOwnFirstScreen()
    {
        // Each switch runs in its own main-thread call, and the tab and stack asserts run inside
        // that call before the next tab is opened.
        var shown = new Dictionary<NavigationStackEnum, CustomContentView>();
        foreach (var tab in Tabs)
            shown[tab] = await OnMain(async () =>
            {
                await Master.SwitchToTabAsync(tab);
                Assert.Equal(tab, Master.CurrentTab);
                Assert.Single(Master.CurrentStack);
                return Master.CurrentContentView;
            });

        Assert.IsType<OffersView>(shown[NavigationStackEnum.Offers]);
        Assert.IsType<WebViewView>(shown[NavigationStackEnum.Flyer]);
        Assert.IsType<AislesView>(shown[NavigationStackEnum.Aisles]);
        Assert.IsType<QuickShopView_Connected>(shown[NavigationStackEnum.QuickShop]);
        // Only the type-name prefix of the Account tab's first screen is checked.
        Assert.StartsWith("LoyaltyDashboard_", shown[NavigationStackEnum.Account].GetType().Name);
    }

    /// <summary>
    /// Each name on the left is passed to SwitchToTabAsync, and the tab on the right must be the
    /// one shown, for example Ecomm and Search both open Aisles.
    /// </summary>
    [Theory]
    [InlineData(NavigationStackEnum.Home, NavigationStackEnum.Offers)]
    [InlineData(NavigationStackEnum.Ecomm, NavigationStackEnum.Aisles)]
    [InlineData(NavigationStackEnum.Search, NavigationStackEnum.Aisles)]
    [InlineData(NavigationStackEnum.Purchases, NavigationStackEnum.QuickShop)]
    [InlineData(NavigationStackEnum.Favorites, NavigationStackEnum.QuickShop)]
    [InlineData(NavigationStackEnum.Profile, NavigationStackEnum.Account)]
    [InlineData(NavigationStackEnum.Program, NavigationStackEnum.Account)]
    [InlineData(NavigationStackEnum.Account_Loyalty, NavigationStackEnum.Account)]
    [InlineData(NavigationStackEnum.TruffleHog_1, NavigationStackEnum.Account)]
    public async Task TheOtherNamesOfATabLeadToIt(NavigationStackEnum name, NavigationStackEnum tab)
    {
        await OnMain(() => Master.SwitchToTabAsync(name));

        Assert.Equal(tab, await OnMain(() => Task.FromResult(Master.CurrentTab)));
    }

    [Fact]
    public async Task NormalIsTheTabShownAndATabOfAnotherAppIsRefused()
    {
        await OnMain(async () =>
        {
            await Master.SwitchToTabAsync(NavigationStackEnum.QuickShop);
            // Normal keeps the current tab, QuickShop, and RestaurantsTab throws
            // ArgumentOutOfRangeException without changing the tab.
            await Master.SwitchToTabAsync(NavigationStackEnum.Normal);
            Assert.Equal(NavigationStackEnum.QuickShop, Master.CurrentTab);

            await Assert.ThrowsAsync<ArgumentOutOfRangeException>(() => Master.SwitchToTabAsync(NavigationStackEnum.RestaurantsTab));
            Assert.Equal(NavigationStackEnum.QuickShop, Master.CurrentTab);
        });
    }

    #endregion

    #region Each tab's stack

    [Fact]
    public async Task EachTabKeepsWhereItWasLeft()
    {
        // One screen for the Offers tab and one for the Aisles tab; each stays on the stack it was
        // pushed onto.
        var (onOffers, onAisles) = (Screen("offer"), Screen("aisle"));

        await OnMain(async () =>
        {
            await Master.PushAsync(onOffers);
            await Master.SwitchToTabAsync(NavigationStackEnum.Aisles);
            await Master.PushAsync(onAisles);
            Assert.Same(onAisles, Master.CurrentContentView);

            await Master.SwitchToTabAsync(NavigationStackEnum.Offers);
            Assert.Same(onOffers, Master.CurrentContentView);
            // Two entries: the tab's root and the screen pushed onto it.
            Assert.Equal(2, Master.CurrentStack.Count());

            await Master.SwitchToTabAsync(NavigationStackEnum.Aisles);
            Assert.Same(onAisles, Master.CurrentContentView);
        });
    }

    [Fact]
    public async Task PopsLeaveTheRootAndPopToViewStopsAtTheLastOfItsType()
    {
        await OnMain(async () =>
        {
            var root = Master.CurrentContentView;
            // The middle screen has a real view type, so PopToViewAsync has a target that lies
            // below the top of the stack.
            var (first, second, third) = (Screen("1"), new AllCouponsView(), Screen("3"));
            await Master.PushAsync(first);
            await Master.PushAsync(second);
            await Master.PushAsync(third);

            // Pops only third, stopping at second, the last AllCouponsView on the stack.
            await Master.PopToViewAsync(typeof(AllCouponsView));
            Assert.Same(second, Master.CurrentContentView);

            // Three pops with only second and first above the root: the first two remove them, and
            // the third, made at the root, leaves the root in place.
            await Master.PopAsync();
            await Master.PopAsync();
            await Master.PopAsync();
            Assert.Same(root, Master.CurrentContentView);
            Assert.Single(Master.CurrentStack);
        });
    }

    [Fact]
    public async Task APushOntoAnotherTabOpensThatTab()
    {
        var aisle = Screen("aisle");
        await OnMain(async () =>
        {
            await Master.PushAsync(Screen("left on offers"));
            // Ecomm leads to the Aisles tab, so the push switches to Aisles, whose stack becomes
            // its root plus aisle; the screen pushed on Offers stays on that tab.
            await Master.PushAsync(aisle, NavigationStackEnum.Ecomm, true);

            Assert.Equal(NavigationStackEnum.Aisles, Master.CurrentTab);
            Assert.Same(aisle, Master.CurrentContentView);
            Assert.Equal(2, Master.CurrentStack.Count());
        });
    }

    #endregion

    #region The bottom menu and the back button

    [Fact]
    public async Task TappingAnotherTabOpensItWhereItWasAndTappingTheShownTabGoesBackToItsRoot()
    {
        var onFlyer = Screen("on the flyer");
        await OnMain(async () =>
        {
            await Master.SwitchToTabAsync(NavigationStackEnum.Flyer);
            await Master.PushAsync(onFlyer);
            await Master.SwitchToTabAsync(NavigationStackEnum.Offers);
        });

        // The first tap, made from Offers, opens the Flyer tab where it was left, with onFlyer on
        // top.
        await OnMain(() => { TabButton<Food.Components.FlyerTab>().Tap(); return Task.CompletedTask; });
        await member.App.SettleAsync();
        Assert.Same(onFlyer, await OnMain(() => Task.FromResult(Master.CurrentContentView)));

        // A tap on the tab already shown takes it back to its root, the web view.
        await OnMain(() => { TabButton<Food.Components.FlyerTab>().Tap(); return Task.CompletedTask; });
        await member.App.SettleAsync();
        await OnMain(() =>
        {
            Assert.Equal(NavigationStackEnum.Flyer, Master.CurrentTab);
            Assert.IsType<WebViewView>(Master.CurrentContentView);
            return Task.CompletedTask;
        });
    }

    [Fact]
    public async Task TheBackButtonShowsAboveATabsRootAndGoesBack()
    {
        await OnMain(async () =>
        {
            // At a tab's root the back button is hidden; it shows only once a screen has been
            // pushed above that root.
            Assert.False(Master.IsBackButtonVisible);

            await Master.PushAsync(Screen("details"));
            Assert.True(Master.IsBackButtonVisible);

            // The tap runs inside this main-thread call, but what it starts is left to
            // SettleAsync, and its effect is checked in a later call.
            BackButton().Tap();
        });
        await member.App.SettleAsync();

        await OnMain(() =>
        {
            Assert.Single(Master.CurrentStack);
            Assert.False(Master.IsBackButtonVisible);
            return Task.CompletedTask;
        });
    }

    #endregion

    #region Modals

    /// <summary>
    /// Modals sit over the tabs without changing the current tab; the last one pushed is
    /// ModalStack[^1] and is the first to leave.
    /// </summary>
    [Fact]
    public async Task ModalsStackOverTheTabsAndLeaveInTurn()
    {
        await OnMain(async () =>
        {
            var (first, second) = (Screen("first"), Screen("second"));
            await Master.PushModalAsync(first);
            await Master.PushModalAsync(second);
            Assert.True(Master.HasModals);
            Assert.Same(second, Master.ModalStack[^1]);
            Assert.Equal(NavigationStackEnum.Offers, Master.CurrentTab);

            await Master.PopModalAsync();
            Assert.Same(first, Master.ModalStack.Single());
            await Master.PopModalAsync();
            Assert.False(Master.HasModals);
        });
    }

    #endregion

    /// <summary>
    /// The first Button found inside the single instance of the given tab component on the page.
    /// </summary>
    private Button TabButton<TTab>() where TTab : View =>
        Master.Find<TTab>().Single().Find<Button>().First();

    /// <summary>The header's back button (the code-built page keeps it in a field).</summary>
    private Button BackButton() =>
        (Button)typeof(MasterPage).GetField("BackButton", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)!
            .GetValue(Master)!;
}
