using Food.Application.Caches;
using Food.Application.UseCases.Coupons;
using Food.Application.ViewModels.Aisles;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Coupons;
using Food.Resources;
using Food.Tests.Application;
using Food.Tests.Jobs.Feed;
using Food.Tests.Resources;
using Food.Tests.Screens;
using Food.Tests.Server;
using Food.Definitions.Repositories;
using Microsoft.Maui.Controls;
using Food.Tests.Start;
using Xunit;

namespace Food.Tests.Jobs.Browse;

using App = Food.Tests.Application.App;

/// <summary>
/// The search view's autocomplete: the server is asked once the typing pauses, for the last text only; an
/// emptied field goes back to the popular searches without asking.
/// </summary>
public class AutocompleteRulesTests
{
    [Fact]
    public async Task OnlyTheTextStandingWhenTheTypingPauses_IsAsked_AndAnEmptiedFieldShowsThePopularSearches()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        await Feed.Feed.OpenAsync(app);
        app.Send("tap <IconSearch>");
        var search = await app.WaitForPageAsync("== Food.Pages.MasterPage", "button: lait");
        var entry = Feed.Feed.Action(search, "entry: ");

        app.Send($"type {entry} c");
        app.Send($"type {entry} p");
        search = await app.WaitForPageAsync("== Food.Pages.MasterPage", "button: pommes gala");
        Assert.Equal((0, 1), (app.Server.Searches["fr"].GetValueOrDefault("c"), app.Server.Searches["fr"].GetValueOrDefault("p")));

        app.Send($"type {Feed.Feed.Action(search, "entry: ")}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Feed.Feed.Fr(AislesTextResource.ResourceManager, "SearchView_PopularSearches"), "button: lait");
        Assert.Equal(1, app.Server.Searches["fr"].GetValueOrDefault("p"));
    }
}

/// <summary>
/// The aisle tree the aisles tab opens, as the app builds it from the stand-in's categories: the roots in
/// their order, each aisle under its parent with the path of names down to it and its own web page.
/// </summary>
public class AisleTreeRulesTests : ApiServerTestBase
{
    [Fact]
    public async Task TheTree_NestsEachAisleUnderItsParent_WithItsBreadcrumbAndPage()
    {
        await Api.LoadAnonymousSessionIdAsync(6140);
        var tree = (await Api.GetAllAislesAsync()).Select(AisleTreeViewModel.FromBusiness).ToList();

        Assert.Equal(["000006", "000008", "000012", "000002"], tree.Select(x => x.Id));
        Assert.Empty(tree[2].Children);
        var dairy = tree[1];
        var cheese = dairy.Children.Single(x => x.Id == "cheese");
        Assert.Equal([dairy.Name], dairy.Breadcrumb);
        Assert.Equal([dairy.Name, cheese.Name], cheese.Breadcrumb);
        Assert.EndsWith("/dairy-eggs/cheese", cheese.WebViewUrl.AbsoluteUri);
        Assert.StartsWith(ServerUrl, cheese.WebViewUrl.AbsoluteUri);
        Assert.NotEqual(StaticResource.GetAisleGlyph("unknown").Item1, dairy.ToRootViewModel().Glyph);
    }
}

/// <summary>
/// Clipping all coupons: members only; only the coupons still available go to the server; a coupon the
/// server could not clip reloads the coupons; with nothing to clip nothing is asked.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class ClipAllRulesTests
{
    private readonly ScriptedApiGateway _api = App.Start();

    public ClipAllRulesTests() => DependencyService.RegisterSingleton(Fake<IAppSettingsRepository>.Create((_, _) => Fake.Unhandled));

    private static ICouponCache Cache => App.Get<ICouponCache>();

    [Fact]
    public async Task ClipAll_SendsTheAvailableCoupons_AndReloadsWhenOneFails()
    {
        await App.SignInAsync(AuthenticationStatus.Normal);
        await Assert.ThrowsAsync<MustLogInException>(App.Get<IClipAllCoupons>().ExecuteAsync);

        await App.SignInAsync();
        Cache.CacheCoupons(CouponTests.Coupons(1, CouponTests.Coupon("a", CouponStatusEnum.Available), CouponTests.Coupon("b", CouponStatusEnum.Clipped),
            CouponTests.Coupon("c", CouponStatusEnum.AvailableSoon), CouponTests.Coupon("d", CouponStatusEnum.Available)));
        List<string?> sent = [];
        _api.Answer("ClipCouponAsync", args => (sent = ((IEnumerable<CouponModel>)args[0]!).Select(x => x.Id).ToList(), new ClipCouponResponseModel(CouponTests.Coupons(3),
            [new("a", "clip-a", CouponStatusEnum.Clipped, false), new("d", "clip-d", CouponStatusEnum.Clipped, false)])).Item2);

        await App.Get<IClipAllCoupons>().ExecuteAsync();

        Assert.Equal(["a", "d"], sent);
        Assert.Equal([CouponStatusEnum.Clipped, CouponStatusEnum.Clipped, CouponStatusEnum.AvailableSoon, CouponStatusEnum.Clipped, CouponStatusEnum.Burned],
            Cache.Coupons.Select(x => x.Status));
        Assert.Empty(_api.CallsTo("GetCouponsAsync"));

        await App.Get<IClipAllCoupons>().ExecuteAsync();
        Assert.Single(_api.CallsTo("ClipCouponAsync"));

        Cache.CacheCoupons(CouponTests.Coupons(0, CouponTests.Coupon("a", CouponStatusEnum.Available)));
        _api.Answer("ClipCouponAsync", _ => new ClipCouponResponseModel(CouponTests.Coupons(0), [new("a", null, CouponStatusEnum.Available, true)]));
        _api.Answer("GetCouponsAsync", _ => CouponTests.Coupons(0, CouponTests.Coupon("a", CouponStatusEnum.Available)));

        await App.Get<IClipAllCoupons>().ExecuteAsync();

        Assert.Single(_api.CallsTo("GetCouponsAsync"));
    }
}
