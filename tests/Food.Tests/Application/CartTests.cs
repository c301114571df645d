/*
 * The tests resolve the cart service, cart store and cart cache from the container App.Start
 * fills, sign a user in, and script the gateway's cart methods. They then check three things: what
 * the service refuses before any gateway call, how server totals land in the cart store and cart
 * cache, and how the quick-shop use case updates the favourites' check marks from the server's
 * per-entry results.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.Stores.Carts;
using Food.Application.UseCases.QuickShop;
using Food.Application.ViewModels.Favourites;
using Food.Application.ViewModels.QuickShop;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Cart;
using Food.Tests.Resources;
using Xunit;

namespace Food.Tests.Application;

/// <summary>
/// The cart the app keeps in step with the server : CartService, the cart store
/// the screens read, the cart cache and the quick-shop "add the selected favourites" use case.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class CartTests
{
    private readonly ScriptedApiGateway _api = App.Start();

    private static Food.Application.Services.ICartService Cart => App.Get<Food.Application.Services.ICartService>();

    /// <summary>
    /// Scripts AddProductToCartAsync to answer 5, the number of results, then the results
    /// themselves; ServerAdds((2, 1, true)) answers (5, 1, [(2, 1, true)]).
    /// </summary>
    private void ServerAdds(params (int Index, int Quantity, bool Added)[] results)
        => _api.Answer<(int, int, List<(int, int, bool)>)>("AddProductToCartAsync",
            _ => (5, results.Length, results.ToList()));

    [Fact]
    public async Task EditingTheCart_NeedsASignedInUserAndAProductAlreadyInTheCart()
    {
        // An anonymous user: adding needs a sign-in and throws MustLogInException.
        await App.Get<IUserCache>().CacheUserAsync(new(), AuthenticationType.Anonymous);
        var milk = await App.ProductAsync("milk");

        await Assert.ThrowsAsync<MustLogInException>(() => Cart.AddAsync(milk));

        await App.SignInAsync();
        // Signed in now, but milk was never added, so it has no place in the cart to update or
        // remove.
        await Assert.ThrowsAsync<InvalidOperationException>(() => Cart.UpdateAsync(milk));
        await Assert.ThrowsAsync<InvalidOperationException>(() => Cart.RemoveAsync(milk));
        // All three refusals happen before the gateway is reached.
        Assert.Empty(_api.Calls);
    }

    [Fact]
    public async Task RemovingAProduct_TakesTheServerTotals_AndForgetsItsPlaceInTheCart()
    {
        await App.SignInAsync();
        var milk = await App.ProductAsync("milk");
        // Milk is added at index 2, and that index is what the removal sends as its first
        // argument.
        ServerAdds((2, 1, true));
        await Cart.AddAsync(milk);
        // The totals the server answers after the removal, 1 and 1, replace the cart store's
        // counts.
        _api.Answer<(int, int)>("RemoveProductFromCartAsync", _ => (1, 1));

        await Cart.RemoveAsync(milk);

        Assert.Equal(2, _api.CallsTo("RemoveProductFromCartAsync").Single()[0]);
        Assert.Null(milk.InsertionIndex);
        Assert.False(milk.IsInCart);
        Assert.Equal(1, App.Get<ICartStore>().TotalProductCount);
    }

    [Fact]
    public async Task LoadingTheCart_AskesTheServerOnceUntilForced_AndANoCartAnswerEmptiesTheCounts()
    {
        await App.SignInAsync();
        // The answer reads as 6 products, 4 distinct, no delivery, and store 9 for the cart cache.
        _api.Answer<(int, int, DeliveryInfoModel?, long)>("GetCartAsync", _ => (6, 4, null, 9));

        await Cart.LoadAsync();
        // The second load reuses the first result, so the gateway sees one GetCartAsync.
        await Cart.LoadAsync();

        Assert.Single(_api.CallsTo("GetCartAsync"));
        Assert.Equal((6, 4, true), (App.Get<ICartStore>().TotalProductCount, App.Get<ICartStore>().TotalDifferentProductCount, App.Get<ICartStore>().WasCartCreated));
        Assert.Equal(9, App.Get<ICartCache>().ContextStoreId);

        _api.Fail("GetCartAsync", new CartException("Cart does not exist"));
        // forceReload asks the server again; a CartException means no cart, so the counts drop to
        // zero.
        await Cart.LoadAsync(forceReload: true);

        Assert.Equal((0, 0, false), (App.Get<ICartStore>().TotalProductCount, App.Get<ICartStore>().TotalDifferentProductCount, App.Get<ICartStore>().WasCartCreated));
        // With no cart the cart cache's store falls back to App.Store, the store SignInAsync gave
        // the user.
        Assert.Equal(App.Store.Id, App.Get<ICartCache>().ContextStoreId);
    }

    [Fact]
    public async Task AddingTheSelectedFavourites_UnchecksOnlyThoseTheCartRefused()
    {
        await App.SignInAsync();
        var milk = new CheckableProductViewModel(await App.ProductAsync("milk"), 1, 1, isChecked: true);
        var eggs = new CheckableProductViewModel(await App.ProductAsync("eggs"), 1, 2, isChecked: true);
        // Bread is left unchecked, so it is not sent to the cart.
        var bread = new CheckableProductViewModel(await App.ProductAsync("bread"), 1, 3);
        var favourites = new QuickShopFavouritesViewModel { AllFavourites = [milk, eggs, bread] };
        // The test pairs these results with the checked favourites in order: the first (milk) is
        // added, the second (eggs) is refused.
        ServerAdds((0, 1, true), (0, 0, false));

        var anyAdded = await App.Get<IAddAllSelectedProductsToCart>().ExecuteAsync(favourites);

        Assert.True(anyAdded);
        // Milk stays checked, eggs is unchecked because it was refused, and bread was never
        // checked.
        Assert.Equal((true, false, false), (milk.IsChecked, eggs.IsChecked, bread.IsChecked));
        Assert.Equal(1, favourites.SelectedFavouritesCount);
        // One call carries both checked favourites; unchecked bread is left out.
        Assert.Equal(2, ((IEnumerable<CartEntryModel>)_api.CallsTo("AddProductToCartAsync").Single()[0]!).Count());
    }

    [Fact]
    public async Task WhenTheCartTakesNoFavourite_AllAreUncheckedAndLeaveMassInsertion()
    {
        await App.SignInAsync();
        var milk = new CheckableProductViewModel(await App.ProductAsync("milk"), 1, 1, isChecked: true);
        var eggs = new CheckableProductViewModel(await App.ProductAsync("eggs"), 1, 2, isChecked: true);
        milk.Product.InMassInsertionMode = eggs.Product.InMassInsertionMode = true;
        var favourites = new QuickShopFavouritesViewModel { AllFavourites = [milk, eggs] };
        // Both checked favourites are refused.
        ServerAdds((0, 0, false), (0, 0, false));

        Assert.False(await App.Get<IAddAllSelectedProductsToCart>().ExecuteAsync(favourites));

        // With nothing added, every favourite loses both its check mark and mass insertion mode,
        // and the use case returns false.
        Assert.All([milk, eggs], x => Assert.False(x.IsChecked || x.Product.InMassInsertionMode));
        Assert.False(favourites.HasSelectedFavourites);
    }
}
