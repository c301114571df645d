/*
 * Each test below starts from a container filled by App.Start, caches a user through
 * App.SignInAsync or IUserCache, scripts the gateway methods the use case will call by name, then
 * runs a use case taken from the container. It checks the outcome on two sides: the calls the
 * gateway recorded and the state left in the user cache. The Collection attribute puts this class
 * in the same xUnit collection as the other test classes here, so their tests run one at a time
 * rather than in parallel over the shared static DependencyService registrations.
 */
using Food.Application.Caches;
using Food.Application.UseCases.Account;
using Food.Application.UseCases.Stores;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Application.ViewModels.Stores;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Cart;
using Food.Definitions.Models.Orders;
using Food.Definitions.Models.Stores;
using Food.Resources;
using Food.Tests.Resources;
using Xunit;

namespace Food.Tests.Application;

/// <summary>
/// The account jobs' use cases (preferred store, delivery notifications, card numbers, unlink a card, AirMiles
/// balance).
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class AccountTests
{
    /// <summary>
    /// xUnit builds a new instance of the class for each test, so every test gets a fresh gateway
    /// with no scripted answers and an empty Calls list.
    /// </summary>
    private readonly ScriptedApiGateway _api = App.Start();

    private static IUserCache UserCache => App.Get<IUserCache>();

    [Fact]
    public async Task TheAirMilesBalance_IsAskedForMembersOnly_AndNoneWhenAirMilesWantsASignIn()
    {
        // A signed-in non-member; the gateway records every call, even unscripted ones, so the
        // empty Calls below also shows that signing in called nothing.
        await App.SignInAsync(AuthenticationStatus.NotMember);
        // The third value, 12, is what the member's AirMiles_AvailableDollarAmount shows once the
        // balance is refreshed.
        _api.Answer("GetAirMilesBalanceAsync", _ => new AirMilesBalanceModel(10, 20, 12));

        await App.Get<IRefreshAirMilesBalance>().ExecuteAsync();
        Assert.Empty(_api.Calls);

        // The assertions read the view model SignInAsync returned, so they expect the use case to
        // update the cached user in place rather than cache a new one.
        var member = await App.SignInAsync();
        await App.Get<IRefreshAirMilesBalance>().ExecuteAsync();
        Assert.Equal(12u, member.AirMiles_AvailableDollarAmount);

        // Fail replaces the scripted answer; the test expects the refresh to absorb this exception
        // and reset the dollar amount from 12 to 0.
        _api.Fail("GetAirMilesBalanceAsync", new AirMilesAuthenticationRequiredException("sign in"));
        await App.Get<IRefreshAirMilesBalance>().ExecuteAsync();
        Assert.Equal(0u, member.AirMiles_AvailableDollarAmount);
    }

    [Fact]
    public async Task UnlinkingTheCard_LeavesAFormerMemberWithoutCards()
    {
        await App.SignInAsync();
        _api.Answer<MembershipModel?>("GetCardsAsync", _ => new MembershipModel(false, false, null, true, 1200, 5m, 12m,
            [new CardModel("6006491234567890", null, "ACTIVE", "DORTEVIK", false)]));
        // The membership comes from GetCardsAsync, so the one card's number becomes the primary
        // card number.
        await UserCache.LoadMembershipDetailsAsync();
        Assert.Equal("6006491234567890", UserCache.PrimaryCardNumber);
        // Unlinking also reaches these gateway methods; an unscripted one would throw
        // InvalidOperationException from the gateway.
        _api.Answer("UnlinkCardAsync");
        _api.Answer("GetProductFinderWebviewUrl", _ => "http://127.0.0.1/finder");
        // Marked loaded only so the last assertion can show that unlinking drops the loaded
        // coupons.
        App.Get<ICouponCache>().IsLoaded = true;

        await App.Get<IUnlinkCardFromAccount>().ExecuteAsync();

        var user = UserCache.User!;
        Assert.Single(_api.CallsTo("UnlinkCardAsync"));
        // The user stays signed in under the same name but becomes a former member with no primary
        // card and no points.
        Assert.Equal((false, true, null), (user.IsMember, user.WasMember, user.PrimaryCard));
        Assert.Equal(0u, user.DortevikPoints);
        Assert.Equal("Ann", user.FirstName);
        Assert.Null(UserCache.PrimaryCardNumber);
        Assert.Equal("http://127.0.0.1/finder", user.ProductFinderWebviewUrl);
        Assert.False(App.Get<ICouponCache>().IsLoaded);
    }

    [Fact]
    public async Task ChoosingAPreferredStore_KeepsItWithTheUser_AndTellsTheServerOnlyForASignedInUser()
    {
        var store = new StoreViewModel(new MinimalStoreModel(12, "North", "2 North St", "North St", "Laval", ProvinceEnum.Quebec, "H7A1A1"));
        // An anonymous user whose context store is App.Store (id 7), while the chosen store has id
        // 12.
        await UserCache.CacheUserAsync(new() { ContextStore = App.Store }, AuthenticationType.Anonymous);

        await App.Get<ISavePreferredStore>().ExecuteAsync(store);

        Assert.Empty(_api.Calls);
        // For an anonymous user the preferred store changes locally only: preferred becomes 12,
        // the context store stays 7, and nothing reaches the gateway.
        Assert.Equal((12L, 7L), (UserCache.PreferredStoreId, UserCache.ContextStoreId));

        await App.SignInAsync();
        _api.Answer("SetPreferredStoreAsync");
        _api.Answer("GetProductFinderWebviewUrl", _ => "http://127.0.0.1/finder");
        // A CartException stands for a user with no cart, in case saving the store leads to a cart
        // read.
        _api.Fail("GetCartAsync", new CartException("Cart does not exist"));

        await App.Get<ISavePreferredStore>().ExecuteAsync(store);

        // Single()[0] is the first argument of the one recorded call: the new store id as a long.
        Assert.Equal(12L, _api.CallsTo("SetPreferredStoreAsync").Single()[0]);
        Assert.Equal(12L, UserCache.User!.PreferredStore!.Id);
        Assert.Equal(12L, (long)_api.CallsTo("GetProductFinderWebviewUrl").Single()[0]!);
    }

    [Fact]
    public async Task DeliveryNotifications_ShowTheBookedDelivery_OrElseAPickupAtTheStoreWhenThereIsNoCart()
    {
        await App.SignInAsync();
        _api.Answer<List<StoreModel>>("GetAllStoresAsync", _ => [new(App.Store.Id, LoyaltyProgramEnum.None, 1, "Main", "1 Main St", "Main St",
            "Montreal", ProvinceEnum.Quebec, "H2X1Y4", null, null, 0, 0, false, false, true, false, true, null, null, 0, new Dictionary<string, StoreServiceModel>())]);
        _api.Answer<List<StoreServiceDescriptionModel>>("GetAllStoreServicesAsync", _ => []);
        _api.Answer<List<StoreServiceCategoryDescriptionModel>>("GetAllStoreServiceCategoriesAsync", _ => []);
        var start = new DateTime(2026, 12, 16, 9, 0, 0);
        // The tuple follows CartTests' reading of GetCartAsync: 2 products, 1 distinct, a booked
        // delivery, then the cart's store id, here App.Store's.
        _api.Answer<(int, int, DeliveryInfoModel?, long)>("GetCartAsync", _ => (2, 1,
            new DeliveryInfoModel(DeliveryServiceTypeEnum.Regular, "h2x1y4", "1 Main St", "Montreal", "Main", start, start.AddHours(2)), App.Store.Id));

        var booked = Assert.Single(await App.Get<IGetDeliveryNotifications>().ExecuteAsync(null, null));

        // The lower-case postal code in the delivery info comes out upper-cased with a space after
        // its third character.
        Assert.Equal("Delivery to H2X 1Y4", booked.FirstLine);
        // The second line gives the day, then the hours of the window's start and of its end two
        // hours later.
        Assert.Equal("16/12/2026, 9h to 11h", booked.SecondLine);

        _api.Fail("GetCartAsync", new CartException("Cart does not exist"));
        // With no cart the notifications turn to the order history, scripted here as empty.
        _api.Answer<(List<OrderModel>, bool, int)>("GetOrderHistoryAsync", _ => ([], false, 0));

        // forceRefetch makes the use case build the notifications again instead of returning those
        // of the first call.
        var pickup = Assert.Single(await App.Get<IGetDeliveryNotifications>().ExecuteAsync(null, null, forceRefetch: true));

        Assert.Equal("Pickup at Main?", pickup.FirstLine);
        Assert.Null(pickup.SecondLine);
    }

    [Fact]
    public async Task ACardNumber_IsCheckedAgainstItsProgramsFormat_AndSentWithoutItsSpaces()
    {
        // The spaces are only grouping: CleanedCardNumber drops them, leaving 21 digits.
        var dortevik = new AddCardViewModel_Dortevik { CardNumber = "606171 10000 000000002 9" };
        Assert.True(await dortevik.CardNumberValidation.ValidateAsync());
        Assert.Equal("606171100000000000029", dortevik.CleanedCardNumber);
        // The same digits without the final 9 fail and set the format message.
        dortevik.CardNumber = "60617110000000000002";
        Assert.False(await dortevik.CardNumberValidation.ValidateAsync());
        Assert.Equal(AccountTextResource.AddCardView_InvalidCardFormat, dortevik.CardNumberMessage);

        // An AirMiles number has 11 or 12 digits: the entry's mask follows the length typed.
        var airMiles = new AddCardViewModel_AirMiles { CardNumber = "8001 1112 2222" };
        Assert.Equal("XXXX XXXX XXXX", airMiles.CardNumberEntryMask);
        airMiles.CardNumber = "8001 111 2222";
        // Eleven digits typed as 4-3-4 give a 4-3-5 mask, twelve digits give three groups of four.
        Assert.Equal("XXXX XXX XXXXX", airMiles.CardNumberEntryMask);
        Assert.True(await airMiles.CardNumberValidation.ValidateAsync());
        Assert.Equal("80011112222", airMiles.CleanedCardNumber);
        // Six digits are too few for either length, so validation fails.
        airMiles.CardNumber = "8001 11";
        Assert.False(await airMiles.CardNumberValidation.ValidateAsync());
    }
}
