using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.Cart;
using Xunit;

namespace Food.Tests.Server;

/// <summary>
/// 010's ApiGateway against the API stand-in: the calls as the app makes them, and the server's error answers mapped
/// to the app's exceptions.
/// </summary>
public class ApiGatewayTests : ApiServerTestBase
{
    private static CartEntryModel Entry(string sku, int quantity) => new(sku, quantity, false, null!, null!);

    private async Task SignInAsync(string token = "fakeAccessToken")
    {
        User.AccessToken = token;
        Assert.False(await Api.LoadAuthenticatedSessionIdAsync());
    }

    [Fact]
    public async Task AnonymousSession_TheCartHoldsTheProductsAdded()
    {
        await Api.LoadAnonymousSessionIdAsync(6140);

        var added = await Api.AddProductToCartAsync([Entry("20000001", 2), Entry("20000008", 1)]);
        var cart = await Api.GetCartAsync();

        Assert.Equal([(0, 2, true), (1, 1, true)], added.ChangedIndexes);
        Assert.Equal((3, 2, 6140L), (cart.TotalProducts, cart.TotalDifferentProducts, cart.ContextStoreId));
        Assert.Equal("H2X 1A1", cart.DeliveryInfo!.PostalCode);

        Assert.Equal((1, 1), await Api.RemoveProductFromCartAsync(0));
        await Assert.ThrowsAsync<MustCreateCartException>(() => Api.RemoveProductFromCartAsync(0));
        await Assert.ThrowsAsync<CartException>(() => Api.UpdateCartEntryAsync(1, Entry("20000008", 9)));
    }

    [Fact]
    public async Task SignIn_KnownTokenOpensItsAccount_TermsNotAcceptedAskForThem()
    {
        await SignInAsync();
        var (details, storeId, loyalty) = await Api.GetAccountUserDetailsAsync();

        Assert.Equal(("FakeFirstName", "fake@test.com", 6140L), (details.FirstName, details.Email, storeId));
        Assert.Equal(LoyaltyProgramEnum.Dortevik, loyalty);
        Assert.Equal("606171100000000000011", (await Api.GetCardsAsync())!.Cards.Single().Number);

        User.AccessToken = "otherAccessToken";
        var terms = await Assert.ThrowsAsync<MustAcceptTermsAndConditionsException>(Api.LoadAuthenticatedSessionIdAsync);
        Assert.StartsWith(ServerUrl, terms.WebViewToOpen.AbsoluteUri);
    }

    [Fact]
    public async Task LinkingACard_MapsEachRuleToItsException()
    {
        await SignInAsync("That's a nice token you got there");
        await Api.UnlinkCardAsync();
        Assert.Null(await Api.GetCardsAsync());

        await Assert.ThrowsAsync<InvalidCardException>(() => Api.ValidateCardAsync("123", ""));
        await Assert.ThrowsAsync<CardAlreadyLinkedToAnotherAccountException>(() => Api.ValidateCardAsync("606171100000000000037", ""));
        await Assert.ThrowsAsync<PostalCodeDoesNotMatchCardException>(() => Api.ValidateCardAsync("606171100000000000029", "K1P 5J9"));
        Assert.Equal(CardValidationStepEnum.Validate, (await Api.ValidateCardAsync("606171100000000000029", ""))!.NextStep);

        var noAddress = new CardAddressModel("", null, "", "", ProvinceEnum.Quebec, null, null);
        await Assert.ThrowsAsync<AddressRequiredException>(() => Api.LinkLegacyCardAsync("80087654321", "", noAddress, false));
        var membership = await Api.LinkDortevikCardAsync("606171100000000000029", "H2J 2B2", 1990, noAddress, true);

        Assert.Equal(250u, membership!.DortevikPoints);
        await Assert.ThrowsAsync<AccountAlreadyHasCardException>(() => Api.ValidateCardAsync("40000000001", ""));
    }

    [Fact]
    public async Task Coupons_ClipAndUnclipChangeTheAccountsCoupons()
    {
        await SignInAsync();
        var coupons = await Api.GetCouponsAsync();
        var available = coupons.ActiveCoupons.Single(x => x.Id == "1001");

        var clip = await Api.ClipCouponAsync([available]);
        var clipped = clip.CouponStats.ActiveCoupons.Single(x => x.Id == "1001");

        Assert.Equal(CouponStatusEnum.Clipped, clipped.Status);
        Assert.Equal(coupons.ClippedCouponsCount + 1, clip.CouponStats.ClippedCouponsCount);
        Assert.Equal(CouponStatusEnum.Available, (await Api.UnclipCouponAsync(clipped)).ActiveCoupons.Single(x => x.Id == "1001").Status);
    }

    [Fact]
    public async Task OrderHistory_PagesThroughTheStatusesAsked()
    {
        await SignInAsync();

        var first = await Api.GetOrderHistoryAsync(1, 1, [OrderStatusEnum.Completed, OrderStatusEnum.Delivered]);
        var second = await Api.GetOrderHistoryAsync(1, 2, [OrderStatusEnum.Completed, OrderStatusEnum.Delivered]);

        Assert.Equal(("100002", true, 2), (first.Orders.Single().Id, first.HasMore, first.TotalPages));
        Assert.Equal(("100001", false), (second.Orders.Single().Id, second.HasMore));
    }

    [Fact]
    public async Task Start_VersionStoresPagesAndMaintenance()
    {
        Assert.True(new Version(3, 0) > (await Api.GetLatestVersionAsync()).AndroidDeprecatedApplicationVersion);
        Assert.Equal([7201L], (await Api.SearchStoresAsync(new() { PostalCode = "K1P" })).Select(x => x.Id));
        Assert.Equal(ServerUrl + "webview/en/cart", (await Api.GetPagesAsync(global::JalbeRa.Definitions.Enums.LanguageEnum.English))[WebViewEnum.Cart]);
        Assert.False(await Api.GetServerInMaintenance());

        using var http = new HttpClient();
        await http.PostAsync(ServerUrl + "admin/maintenance?on=true", null);
        Assert.True(await Api.GetServerInMaintenance());
    }
}
