using Food.Application.Caches;
using Food.Application.ViewModels.Aisles;
using Food.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Pages;
using Food.Pages.Stores;
using Food.Services;
using Food.Services.AppConfigs;
using Food.Tests.Resources;
using Food.Views.AccountViews;
using Food.Views.AislesViews;
using Food.Views.OffersViews;
using Food.Views.WebViews;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Screens;

/// <summary>
/// DeepLinkService's routes, in the BranoZo head with a member on the main page: an app link of the
/// brand's host is taken by the deep-link cache and opens its tab or screen; the link is used once.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class DeepLinkServiceTests(MemberApp member) : IClassFixture<MemberApp>, IAsyncLifetime
{
    private static MasterPage Master => Food.App.MasterPage!;

    private AuthenticationStatus _signedInAs;

    /// <summary>
    /// Each link is followed from the Account tab at its root, nothing else open, so a route shows. The service
    /// follows links only in a session that Food.Application's HasSessionActive() counts as active (a customer or an
    /// employee with a session, a guest); the member the server's account gives (IsSyveLin) is not one of them, so
    /// the user is taken as a customer with a session here.
    /// </summary>
    public async Task InitializeAsync()
    {
        await member.App.OnMainAsync(() =>
        {
            var user = DependencyService.Get<IUserCache>().User!;
            _signedInAs = user.AuthenticationStatus;
            user.AuthenticationStatus = AuthenticationStatus.CustomerWithSession;
            return Task.CompletedTask;
        });
        await member.ResetAsync(NavigationStackEnum.Account);
    }

    public Task DisposeAsync() => member.App.OnMainAsync(() =>
    {
        DependencyService.Get<IUserCache>().User!.AuthenticationStatus = _signedInAs;
        return Task.CompletedTask;
    });

    /// <summary>Opens https://&lt;brand's deep-link host&gt;/&lt;path&gt; as the app does when the system hands it the link.</summary>
    private async Task FollowAsync(string path, IReadOnlyList<AisleTreeViewModel>? aisles = null)
    {
        await member.App.OnMainAsync(async () =>
        {
            var host = DependencyService.Get<IAppConfigsService>().DeepLinkDomainHost;
            DependencyService.Get<IDeepLinkCache>().SetCurrentAppLink(new Uri($"https://{host}/{path}"));
            await DependencyService.Get<IDeepLinkService>().HandleAppLinkNavigation(aisles);
        });
        await member.App.SettleAsync();
    }

    private Task<T> OnMain<T>(Func<T> read) => member.App.OnMainAsync(() => Task.FromResult(read()));

    #region Links to a tab

    [Theory]
    [InlineData("accueil")]
    [InlineData("en/home")]
    [InlineData("home")]
    public async Task AHomeLinkOpensTheOffersAndAllowsTheTutorial(string path)
    {
        await FollowAsync(path);

        Assert.Equal(NavigationStackEnum.Offers, await OnMain(() => Master.CurrentTab));
        Assert.True(DependencyService.Get<IDeepLinkService>().CanShowTutorial);
    }

    /// <summary>The flyer links take the "search" link's case: the Offers tab, whose header holds the search bar.</summary>
    [Fact]
    public async Task AFlyerLinkOpensTheOffersAsSearchDoesWithoutTheTutorial()
    {
        await FollowAsync("circulaire");

        Assert.Equal(NavigationStackEnum.Offers, await OnMain(() => Master.CurrentTab));
        Assert.False(DependencyService.Get<IDeepLinkService>().CanShowTutorial);
    }

    [Theory]
    [InlineData("aisles", NavigationStackEnum.Aisles)]
    [InlineData("my-account/account-overview", NavigationStackEnum.Account)]
    [InlineData("mon-compte/apercu-compte", NavigationStackEnum.Account)]
    public async Task ALinkToATabOpensIt(string path, NavigationStackEnum tab)
    {
        await MoveToAsync(NavigationStackEnum.QuickShop);

        await FollowAsync(path);

        Assert.Equal(tab, await OnMain(() => Master.CurrentTab));
    }

    [Theory]
    [InlineData("en/search")]
    [InlineData("recherche")]
    [InlineData("mon-compte/mes-favoris")]
    public async Task TheOnlineGroceryLinksDoNothingWhereTheBrandSellsNothingOnline(string path)
    {
        await FollowAsync(path);

        Assert.Equal(NavigationStackEnum.Account, await OnMain(() => Master.CurrentTab));
        Assert.Single(await OnMain(() => Master.CurrentStack.ToList()));
    }

    #endregion

    #region Links to a screen

    [Fact]
    public async Task TheCouponsLinkShowsAMemberAllTheCoupons()
    {
        await FollowAsync("coupons");

        Assert.IsType<AllCouponsView>(await OnMain(() => Master.CurrentContentView));
    }

    [Fact]
    public async Task TheProfileLinkOpensTheAccountTabAndTheProfileAndPreferences()
    {
        await MoveToAsync(NavigationStackEnum.Offers);

        await FollowAsync("en/my-account/my-valrolia-profile");

        Assert.Equal(NavigationStackEnum.Account, await OnMain(() => Master.CurrentTab));
        Assert.IsType<ProfileAndPreferences>(await OnMain(() => Master.CurrentContentView));
    }

    [Fact]
    public async Task TheCartLinkShowsAConnectedUserTheCart()
    {
        await FollowAsync("en/my-cart");

        var cart = Assert.IsType<WebViewView>(await OnMain(() => Master.CurrentContentView));
        Assert.Contains("cart", cart.Uri.AbsoluteUri, StringComparison.OrdinalIgnoreCase);
    }

    [Fact]
    public async Task TheStoreLinkOpensTheStoreSelection()
    {
        await FollowAsync("trouver-une-epicerie");

        Assert.IsType<StoreSelectionPage>(await OnMain(() => member.App.Shown()));
    }

    [Fact]
    public async Task AnAisleLinkOpensThatAisleOnTheAislesTabWhenTheAislesAreKnown()
    {
        // The links name the root aisles by the grocer's numbers (dairy and eggs: 000008), as the API's aisles do.
        var aisles = await member.App.OnMainAsync(async () => (IReadOnlyList<AisleTreeViewModel>)
            (await DependencyService.Get<IApiGateway>().GetAllAislesAsync()).Select(AisleTreeViewModel.FromBusiness).ToList());

        await FollowAsync("en/aisles/dairy-eggs", aisles);
        Assert.Equal(NavigationStackEnum.Aisles, await OnMain(() => Master.CurrentTab));
        var aisle = Assert.IsType<AisleView>(await OnMain(() => Master.CurrentContentView));

        // A link to an aisle that is not in the known tree (the tree of the last call is kept) opens the Aisles tab
        // as it was left.
        await MoveToAsync(NavigationStackEnum.Account);
        await FollowAsync("aisles/pantry");
        Assert.Equal(NavigationStackEnum.Aisles, await OnMain(() => Master.CurrentTab));
        Assert.Same(aisle, await OnMain(() => Master.CurrentContentView));
    }

    [Fact]
    public async Task AnUnknownLinkChangesNothingAndEveryLinkIsUsedOnce()
    {
        await FollowAsync("somewhere/else");

        Assert.Equal(NavigationStackEnum.Account, await OnMain(() => Master.CurrentTab));
        Assert.Single(await OnMain(() => Master.CurrentStack.ToList()));
        Assert.Null(DependencyService.Get<IDeepLinkCache>().CurrentAppLink);

        await FollowAsync("home");
        Assert.Null(DependencyService.Get<IDeepLinkCache>().CurrentAppLink);
    }

    /// <summary>The app starts again on LoadingPage (as it does when the loyalty changed): a link that comes before the
    /// main page exists waits, and the main page follows it once the member's session has brought it up.</summary>
    [Fact]
    public async Task ALinkWhileTheLoadingPageStartsTheAppIsFollowedOnceTheMainPageShows()
    {
        await member.App.OnMainAsync(async () =>
        {
            await Food.App.NavigateToPageAsync<LoadingPage>();
            var host = DependencyService.Get<IAppConfigsService>().DeepLinkDomainHost;
            DependencyService.Get<IDeepLinkCache>().SetCurrentAppLink(new Uri($"https://{host}/aisles"));
            await DependencyService.Get<IDeepLinkService>().HandleAppLinkNavigation();
        });

        await member.App.WaitForAsync<MasterPage>(master => master.CurrentContentView is not null);
        await member.App.SettleAsync();
        Assert.Equal(NavigationStackEnum.Aisles, await OnMain(() => Master.CurrentTab));
        Assert.Null(DependencyService.Get<IDeepLinkCache>().CurrentAppLink);
    }

    [Fact]
    public async Task ALinkOfAnotherHostIsNotTaken()
    {
        await member.App.OnMainAsync(() =>
        {
            DependencyService.Get<IDeepLinkCache>().SetCurrentAppLink(null);
            DependencyService.Get<IDeepLinkCache>().SetCurrentAppLink(new Uri("https://elsewhere.example/home"));
            return Task.CompletedTask;
        });

        Assert.Null(DependencyService.Get<IDeepLinkCache>().CurrentAppLink);
    }

    #endregion

    private Task MoveToAsync(NavigationStackEnum tab) => member.App.OnMainAsync(() => Master.SwitchToTabAsync(tab));
}
