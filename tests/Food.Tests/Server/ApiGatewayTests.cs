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
    /// <summary>
    /// Builds a cart entry from a SKU and quantity; the last two arguments are passed as null!.
    /// </summary>
    private static CartEntryModel Entry(string sku, int quantity) => new(sku, quantity, false, null!, null!);

    /// <summary>
    /// Signing in means setting the access token and then loading the authenticated session. For
    /// these tokens the test expects that call to return false.
    /// </summary>
    private async Task SignInAsync(string token = "fakeAccessToken")
    {
        User.AccessToken = token;
        Assert.False(await Api.LoadAuthenticatedSessionIdAsync());
    }

    /// <summary>
    /// Store 6140's anonymous session receives two entries. Removing entry 0 works once, and
    /// removing it a second time throws MustCreateCartException. Setting entry 1 to a quantity of 9
    /// throws CartException.
    /// </summary>
    [Fact]
    public async Task TheCart_GivesItsDelivery_AndRefusesAnEntryNoLongerThereAndAQuantityOverTheMaximum()
    {
        await Api.LoadAnonymousSessionIdAsync(6140);
        await Api.AddProductToCartAsync([Entry("20000001", 2), Entry("20000008", 1)]);

        Assert.Equal("H2X 1A1", (await Api.GetCartAsync()).DeliveryInfo!.PostalCode);

        await Api.RemoveProductFromCartAsync(0);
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

    /// <summary>
    /// Unlinking first leaves the account with no cards (null), so validation starts from a
    /// card-less account. Each card number then produces its own exception. After a successful
    /// Dortevik link worth 250 points, any further validation throws
    /// AccountAlreadyHasCardException.
    /// </summary>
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

    /// <summary>
    /// Clipping coupon 1001 marks it Clipped and raises the clipped count by exactly one;
    /// unclipping returns it to Available.
    /// </summary>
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

}
