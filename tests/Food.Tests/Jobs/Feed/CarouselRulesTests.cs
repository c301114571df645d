/*
 * Unit tests of the cart and favourite use cases behind the offers carousel, run against a
 * scripted API gateway that records each call and answers only what a test scripts. Each test
 * caches an anonymous user or signs in through App, builds product view models with Product and
 * scripts the server's replies with Answer. It then checks both the calls that were sent and the
 * state written back to the view model and to ICartCache.
 */
using Food.Application.Caches;
using Food.Application.UseCases.NewOffers.OffersViewProductCarousel;
using Food.Application.UseCases.Products;
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Cart;
using Food.Definitions.Models.Products;
using Food.Resources;
using Food.Tests.Application;
using Given = Food.Tests.Application.App;
using Food.Tests.Resources;
using Xunit;

namespace Food.Tests.Jobs.Feed;

/// <summary>
/// The rules the feed's carousel and varieties drawer rest on: the cart use cases they call
/// (who may add, the server's totals and entry indexes, quantity changes and removals by entry index), the quantity
/// stepper's bounds and the favourite toggle.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class CarouselRulesTests
{
    /// <summary>
    /// Given.Start returns the scripted gateway; xUnit builds a new instance of the class for each
    /// test, so every test records into its own gateway.
    /// </summary>
    private readonly ScriptedApiGateway _api = Given.Start();

    /// <summary>
    /// Builds a product view model that has only a SKU and cart data with the given maximum
    /// quantity; every other field is null, false or empty.
    /// </summary>
    private static OffersViewProductViewModel Product(string sku, int maxQuantity = 10)
        => new(new ProductModel(null, new ProductModel.AddToCartModel(false, false, 1, "EA", 1, maxQuantity, null), null, null, null, null,
            false, null, null, null, null, null, null, null, [], null, sku, null, null, null, false, null, null));

    /// <summary>
    /// Reads the first argument of a recorded call as the list of entries sent to the server.
    /// </summary>
    private static IEnumerable<CartEntryModel> Sent(object?[] args) => (IEnumerable<CartEntryModel>)args[0]!;

    [Fact]
    public async Task AddingNeedsASignedInUser_ThenACart_BeforeAnythingIsSent()
    {
        await Given.Get<IUserCache>().CacheUserAsync(new(), AuthenticationType.Anonymous);
        var add = Given.Get<IAddProductToCart>();

        // An anonymous user is refused with MustLogInException.
        await Assert.ThrowsAsync<MustLogInException>(() => add.ExecuteAsync([Product("milk")], default));

        await Given.SignInAsync();
        // A signed-in user whose cart was not created gets MustCreateCartException; neither
        // refusal reaches the gateway.
        Given.Get<ICartCache>().WasCartCreated = false;

        await Assert.ThrowsAsync<MustCreateCartException>(() => add.ExecuteAsync([Product("milk")], default));
        Assert.Empty(_api.Calls);
    }

    [Fact]
    public async Task Adding_TakesTheServersTotals_AndGivesEachProductItTookItsEntryInRequestOrder()
    {
        await Given.SignInAsync();
        Given.Get<ICartCache>().WasCartCreated = true;
        var milk = Product("milk");
        var eggs = Product("eggs");
        milk.IncrementalInputModel.Quantity = 2;
        // The scripted reply gives a total count of 7 and 3 different products, then one tuple per
        // sent entry: milk gets entry index 4, quantity 2 and a place in the cart, and eggs gets
        // (0, 0, false).
        _api.Answer<(int, int, List<(int, int, bool)>)>("AddProductToCartAsync", _ => (7, 3, [(4, 2, true), (0, 0, false)]));

        await Given.Get<IAddProductToCart>().ExecuteAsync([milk, eggs], default);

        // Each product is sent with its stepper's quantity, in the order given: milk at 2 and eggs
        // at its starting 1.
        Assert.Equal([("milk", 2), ("eggs", 1)], Sent(_api.CallsTo("AddProductToCartAsync").Single()).Select(x => (x.Sku, x.Quantity)));
        Assert.Equal((4, 2, true), (milk.InsertionIndex, milk.IncrementalInputModel.Quantity, milk.IsInCart));
        // Because the reply's tuple for eggs is false, eggs gets no entry index and stays out of
        // the cart.
        Assert.Equal((null, false), (eggs.InsertionIndex, eggs.IsInCart));
        Assert.Equal((7, 3), (Given.Get<ICartCache>().TotalProductCount, Given.Get<ICartCache>().TotalDifferentProductCount));
    }

    [Fact]
    public async Task AQuantityChange_GoesToTheProductsEntry_OnlyWhenItChanged_AndTheServersQuantityStands()
    {
        await Given.SignInAsync();
        var milk = Product("milk");
        var update = Given.Get<IUpdateProductToCart>();

        // When the previous quantity passed in equals the current one, nothing is sent.
        await update.ExecuteAsync(milk, milk.OriginalQuantity, default);
        Assert.Empty(_api.Calls);

        milk.Increment();
        // After an increment there is a change, but milk has no entry index yet, so the update
        // throws instead of calling the server.
        await Assert.ThrowsAsync<InvalidOperationException>(() => update.ExecuteAsync(milk, 1, default));

        milk.InsertionIndex = 4;
        milk.Increment();
        // The reply's first value, 6, becomes the cart's total count and its last value, 2, is the
        // entry's quantity as the server holds it.
        _api.Answer<(int, int, int)>("UpdateCartEntryAsync", _ => (6, 2, 2));

        await update.ExecuteAsync(milk, 1, default);

        var call = _api.CallsTo("UpdateCartEntryAsync").Single();
        // Two increments from 1 give 3, and that quantity is sent to entry 4.
        Assert.Equal((4, 3), ((int)call[0]!, ((CartEntryModel)call[1]!).Quantity));
        // The server's quantity of 2 replaces the 3 the stepper held.
        Assert.Equal(2, milk.IncrementalInputModel.Quantity);
        Assert.Equal(6, Given.Get<ICartCache>().TotalProductCount);
    }

    [Fact]
    public async Task Removing_GoesByTheEntryIndex_AndTakesTheProductOutOfTheCart()
    {
        await Given.SignInAsync();
        var milk = Product("milk");
        milk.IsInCart = true;
        var remove = Given.Get<IRemoveProductToCart>();

        // Being marked as in the cart is not enough: with no entry index the removal throws before
        // it calls the server.
        await Assert.ThrowsAsync<InvalidOperationException>(() => remove.ExecuteAsync(milk, default));

        milk.InsertionIndex = 4;
        _api.Answer<(int, int)>("RemoveProductFromCartAsync", _ => (3, 1));

        await remove.ExecuteAsync(milk, default);

        // The removal is addressed by entry index 4, not by SKU.
        Assert.Equal(4, _api.CallsTo("RemoveProductFromCartAsync").Single()[0]);
        Assert.Equal((null, false), (milk.InsertionIndex, milk.IsInCart));
        Assert.Equal((3, 1), (Given.Get<ICartCache>().TotalProductCount, Given.Get<ICartCache>().TotalDifferentProductCount));
    }

    [Fact]
    public void TheStepper_OffersRemovalAtItsMinimum_AndNoIncrementAtItsMaximum()
    {
        var stepper = Product("milk", maxQuantity: 2).IncrementalInputModel;

        // A new stepper starts at its minimum, so its decrement button shows the delete glyph and
        // would take the product out of the cart.
        Assert.True(stepper.AtMinimumQuantity);
        Assert.Equal(StaticResource.Glyph_IconDelete, stepper.DecrementButtonGlyph);
        Assert.True(stepper.IsIncrementButtonEnabled);

        stepper.Increment();

        Assert.Equal(StaticResource.Glyph_IconMinus, stepper.DecrementButtonGlyph);
        // With a maximum of 2, a single increment reaches it and disables the increment button.
        Assert.False(stepper.IsIncrementButtonEnabled);
        Assert.True(stepper.AtMaximumQuantity);
    }

    [Fact]
    public async Task AVarietyWithoutCartData_IsListed_WithAStepperThatAddsNothing()
    {
        await Given.SignInAsync();
        // A variant built with null cart data.
        var gala = new ProductModel(null, null, null, null, null, null, false, null, null, null, null, null, null, null, [], null, "gala",
            null, null, null, false, "APPLES", null);
        _api.Answer<List<ProductModel>>("GetProductVariantsAsync", _ => [gala]);

        // The same variant is read twice, once through the offers drawer's use case and once
        // through the product variants use case.
        var drawer = (await Given.Get<IGetOffersViewProductVariants>().ExecuteAsync("apples", "APPLES", "varieties", default)).Variants.Single();
        var tile = (await Given.Get<IGetProductVariants>().ExecuteAsync(await Given.ProductAsync("apples"))).Single();

        // Without cart data both steppers read zero and cannot increment, so nothing can be added.
        Assert.Equal((0, false), (drawer.IncrementalInputModel.Quantity, drawer.IncrementalInputModel.IsIncrementButtonEnabled));
        Assert.Equal((0, false), (tile.IncrementalInputModel.Quantity, tile.IncrementalInputModel.IsIncrementButtonEnabled));
    }

    [Fact]
    public async Task TheFavouriteToggle_FollowsTheProductsState_AndNeedsASignedInUser()
    {
        await Given.Get<IUserCache>().CacheUserAsync(new(), AuthenticationType.Anonymous);
        var toggle = Given.Get<IToggleOffersViewProductInFavourites>();
        var milk = Product("milk");

        // Anonymous users are refused before any call is made.
        await Assert.ThrowsAsync<MustLogInException>(() => toggle.ExecuteAsync(milk, default));

        await Given.SignInAsync();
        // Answer without a value scripts each of these calls to complete with no result.
        _api.Answer("AddToFavouritesAsync");
        _api.Answer("RemoveFromFavouritesAsync");

        await toggle.ExecuteAsync(milk, default);
        Assert.True(milk.IsInFavourites);
        // Adding to favourites sends a cart entry that holds the SKU and a quantity of 1.
        Assert.Equal(("milk", 1), ((CartEntryModel)_api.CallsTo("AddToFavouritesAsync").Single()[0]!) is var e ? (e.Sku, e.Quantity) : default);

        await toggle.ExecuteAsync(milk, default);
        Assert.False(milk.IsInFavourites);
        // The second toggle removes the product by SKU alone, because its state now says it is a
        // favourite.
        Assert.Equal("milk", _api.CallsTo("RemoveFromFavouritesAsync").Single()[0]);
    }
}
