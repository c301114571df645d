/*
 * Exercises FakeApiGateway, an in-process gateway, after the services are registered with a
 * loopback URL. The tests check its fixed data counts, its cart bookkeeping, the rules that test
 * card numbers and address lines trigger, and the cards it returns for each user status. The
 * constructor builds one fake per test, so cart and coupon changes do not carry over.
 * Cards_FollowTheUsersStatus changes the registered user's details first, then builds its own
 * fake.
 */
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.Cart;
using Food.Definitions.Models.Stores;
using Food.Gateway.APIClient.Gateways;
using Food.Tests.Resources;
using JalbeRa.Definitions.Enums;
using Xunit;

namespace Food.Tests.Data;

/// <summary>
/// The app's own in-process gateway (debug page): its data, its cart and its test card
/// rules.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class FakeApiGatewayTests : IDisposable
{
    private readonly TestUserContext _user;
    private readonly FakeApiGateway _fake;

    public FakeApiGatewayTests()
    {
        (_user, _) = DataTestServices.Register(new Uri("http://127.0.0.1:5080/"));
        _fake = new FakeApiGateway();
    }

    public void Dispose() => ((IDisposable)_fake).Dispose();

    /// <summary>
    /// The second address line chooses which failure LinkCard raises.
    /// </summary>
    private static CardAddressModel Address(string line2) => new("100 rue Principale", line2, "H2X 1A1", "Montréal", ProvinceEnum.Quebec, "", "");

    [Fact]
    public async Task EveryDataMember_AnswersWithItsData()
    {
        Assert.Equal(3, (await _fake.GetRootAislesAsync()).Count);
        Assert.Equal(2, (await _fake.GetAllAislesAsync())[0].Sub.Count);
        Assert.Equal(2, (await _fake.GetCategoriesTreeAsync()).Count);
        Assert.Equal(4, (await _fake.GetCouponsAsync()).ActiveCoupons.Count);
        Assert.Equal(2, (await _fake.GetFavouritesAsync()).Count);
        Assert.Equal(5, (await _fake.GetUsualProductsAsync(10)).Item1.Count);
        Assert.Equal(2, (await _fake.GetProductAutocompleteSuggestionsAsync("ban")).Suggestions.Count);
        Assert.Equal(3, (await _fake.GetPopularSearchesAsync()).Count);
        Assert.Equal(3, (await _fake.GetAllStoresAsync()).Count);
        // The lowercase postal code prefix "g1v" matches exactly one store, 6141.
        Assert.Equal(6141, Assert.Single(await _fake.SearchStoresAsync(new StoreSearchInputModel { PostalCode = "g1v" })).Id);
        Assert.Equal(2, (await _fake.GetAllStoreServicesAsync()).Count);
        Assert.Equal(2, (await _fake.GetAllStoreServiceCategoriesAsync()).Count);
        Assert.NotEmpty(await _fake.GetStoreSpecialSchedules(6140));
        // The page addresses are built on the loopback URL given to Register.
        Assert.StartsWith("http://127.0.0.1:5080/webview/en/cart", (await _fake.GetPagesAsync(LanguageEnum.English))[WebViewEnum.Cart]);
    }

    [Fact]
    public async Task Cart_CountsQuantitiesAndEntries_AndGivesEachAddedProductItsOwnIndex()
    {
        // The first call adds A×2 and B×3, giving 5 products, 2 different, at indexes 0 and 1. The
        // second call adds C at index 2.
        var first = await _fake.AddProductToCartAsync([new CartEntryModel("A", 2, false, null, null), new CartEntryModel("B", 3, false, null, null)]);
        var second = await _fake.AddProductToCartAsync([new CartEntryModel("C", 1, false, null, null)]);

        Assert.Equal((5, 2), (first.TotalProducts, first.TotalDifferentProducts));
        Assert.Equal([(0, 2, true), (1, 3, true)], first.ChangedIndexes);
        Assert.Equal((2, 1, true), Assert.Single(second.ChangedIndexes));
        // Removing index 0 (A, quantity 2) leaves 5+1−2 = 4 products and 3−1 = 2 different ones.
        Assert.Equal((4, 2), await _fake.RemoveProductFromCartAsync(0));
        var cart = await _fake.GetCartAsync();
        Assert.Equal((4, 2, 6140L), (cart.TotalProducts, cart.TotalDifferentProducts, cart.ContextStoreId));
    }

    [Theory]
    [InlineData("6061710000", "H2X1A1", typeof(AccountAlreadyHasCardException), CardValidationStepEnum.None, false)]
    [InlineData("6061711234", "H0H0H0", typeof(PostalCodeDoesNotMatchCardException), CardValidationStepEnum.None, false)]
    [InlineData("6061712222", "H2X1A1", null, CardValidationStepEnum.Address, false)]
    [InlineData("6061711111", "", null, CardValidationStepEnum.PersonalInfo, true)]
    [InlineData("6061711111", "H2X1A1", null, CardValidationStepEnum.Address, true)]
    public async Task ValidateCard_FollowsTheTestCardNumbersAndPostalCodes(string card, string postalCode, Type? failure, CardValidationStepEnum step, bool hasAddress)
    {
        // The assertions run inside the recorded lambda. In the rows that expect a failure the
        // call throws before reaching them; in the others a failed assertion becomes the recorded
        // exception and fails the type comparison.
        var exception = await Record.ExceptionAsync(async () =>
        {
            var result = await _fake.ValidateCardAsync(card, postalCode);
            Assert.Equal(step, result!.NextStep);
            Assert.Equal(hasAddress, result.CardAddress != null);
        });

        // A null failure means the call must not throw.
        Assert.Equal(failure, exception?.GetType());
    }

    [Theory]
    [InlineData("Dortevik", "TEST2", typeof(PostalCodeDoesNotMatchCardException))]
    [InlineData("Dortevik", "test3", typeof(CardAlreadyLinkedToAnotherAccountException))]
    [InlineData("Legacy", "test3", typeof(AddressRequiredException))]
    [InlineData("Legacy", "test5", typeof(PostalCodeDoesNotMatchCardException))]
    [InlineData("Dortevik", "app. 2", null)]
    public async Task LinkCard_AddressLine2SelectsTheFailureOfEachKindOfCard(string kind, string line2, Type? failure)
    {
        // Line2 picks each kind of card's failure: "TEST2" and "test5" give a postal code
        // mismatch, "test3" differs by kind of card, and "app. 2" succeeds.
        var exception = await Record.ExceptionAsync(() => kind == "Dortevik"
            ? _fake.LinkDortevikCardAsync("6061719999", "H2X1A1", 1980, Address(line2), true)
            : _fake.LinkLegacyCardAsync("6061719999", "H2X1A1", Address(line2), true));

        Assert.Equal(failure, exception?.GetType());
    }

    [Theory]
    [InlineData(AuthenticationStatus.Authenticated, false, 4, true)]
    [InlineData(AuthenticationStatus.UnauthenticatedNotAMember, false, 1, false)]
    [InlineData(AuthenticationStatus.Anonymous, false, -1, false)]
    [InlineData(AuthenticationStatus.Anonymous, true, 0, true)]
    public async Task Cards_FollowTheUsersStatus(AuthenticationStatus status, bool wasMember, int cards, bool hasPoints)
    {
        // Only User in the tuple is replaced. The store and flags keep their defaults.
        _user.FakeAccountUserDetails = _user.FakeAccountUserDetails with { User = new AccountUserDetailsModel("Test", "User", "t@example.com", status) };
        using var fake = new FakeApiGateway(false, userWasMember: wasMember);

        var membership = await fake.GetCardsAsync();

        // A null membership counts as -1, which is what Anonymous gives when the user was never a
        // member.
        Assert.Equal(cards, membership?.Cards.Count ?? -1);
        // A lifted comparison with null is false, so a null membership means no points.
        Assert.Equal(hasPoints, membership?.DortevikPoints > 0);
    }

    [Fact]
    public async Task DeactivateCard_LeavesTheOtherCards()
    {
        // Deactivating one of the 4 cards in the fake data leaves 3.
        var membership = await _fake.DeactivateCardAsync("606171222222222222222", false);

        Assert.Equal(3, membership!.Cards.Count);
        Assert.DoesNotContain(membership.Cards, x => x.Number == "606171222222222222222");
    }

    [Fact]
    public async Task ClipCoupon_ClipsItAndRecountsTheClippedOnes()
    {
        var coupons = await _fake.GetCouponsAsync();
        // Single requires exactly one Available coupon in the fake data.
        var available = coupons.ActiveCoupons.Single(x => x.Status == CouponStatusEnum.Available);

        var clipped = await _fake.ClipCouponAsync([available]);

        Assert.Equal(coupons.ClippedCouponsCount + 1, clipped.CouponStats.ClippedCouponsCount);
        Assert.Equal(CouponStatusEnum.Clipped, Assert.Single(clipped.ClippedCoupons).Status);
    }
}
