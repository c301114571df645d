/*
 * Checks the quick shop's use cases on a scripted gateway. Favourites come back grouped by the
 * server's aisles, and the ticked selection across the aisles decides which entries go to the
 * cart. Previous purchases come a page at a time and are kept in the quick shop cache. Answers are
 * scripted before each use case runs, and CallsTo then shows what the app sent.
 */
using Food.Application.Caches;
using Food.Application.UseCases.Favourites;
using Food.Application.UseCases.Products;
using Food.Application.UseCases.QuickShop;
using Food.Application.ViewModels.QuickShop;
using Food.Definitions.Models.Cart;
using Food.Definitions.Models.Favourites;
using Food.Definitions.Models.Products;
using Food.Tests.Resources;
using Xunit;

namespace Food.Tests.Jobs.QuickShop;

using App = Food.Tests.Application.App;
using ScriptedApiGateway = Food.Tests.Application.ScriptedApiGateway;

/// <summary>
/// The rules under the quick shop's lists: the favourites grouped by aisle and the selection across
/// the aisles, the previous purchases a page at a time.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class QuickShopRulesTests
{
    private readonly ScriptedApiGateway _api = App.Start();

    [Fact]
    public async Task Favourites_GroupByTheServersAisles_AndOnlyCheckedOnesBelowTheirMaximumGoToTheCart()
    {
        await App.SignInAsync();
        // Each tuple holds a product, its quantity, a null and its entry number. The eggs are at
        // their maximum of 1, and the Bakery group is empty.
        _api.Answer<List<FavouriteAisleGroupModel>>("GetFavouritesAsync", _ =>
        [
            new("Dairy", [(App.Product("milk"), 2, null!, 4), (App.Product("eggs", maxQuantity: 1), 1, null!, 1)]),
            new("Bakery", []),
            new("Produce", [(App.Product("apples"), 3, null!, 2)]),
        ]);

        var groups = await App.Get<IGetGroupedFavourites>().ExecuteAsync().ToListAsync();

        // The empty Bakery group is dropped.
        Assert.Equal(["Dairy", "Produce"], groups.Select(x => x.AisleName));
        Assert.Equal([("milk", 2, 4), ("eggs", 1, 1)], groups[0].Products.Select(x => (x.Product.Sku, x.Quantity, x.EntryNumber)));
        // Every group starts unfolded.
        Assert.All(groups, x => Assert.True(x.IsToggled));

        var favourites = new QuickShopFavouritesViewModel { IsGroupedFavourites = true, GroupedFavourites = [.. groups] };
        foreach (var product in favourites.Favourites)
            product.IsChecked = true;
        // Folding the dairy group does not untick it, so three favourites stay selected.
        groups[0].IsToggled = false;
        favourites.UpdateFavouriteSelectionState();
        Assert.Equal(3, favourites.SelectedFavouritesCount);

        // The answer is fixed; the test checks what was sent, not how the cart replied.
        _api.Answer<(int, int, List<(int, int, bool)>)>("AddProductToCartAsync", _ => (2, 2, [(0, 1, true), (1, 1, true)]));
        Assert.True(await App.Get<IAddAllSelectedProductsToCart>().ExecuteAsync(favourites));

        var entries = (IEnumerable<CartEntryModel>)_api.CallsTo("AddProductToCartAsync").Single()[0]!;
        // Eggs are ticked but already at their maximum of 1, so only milk and apples go to the
        // cart.
        Assert.Equal(["milk", "apples"], entries.Select(x => x.Sku));
    }

    [Fact]
    public async Task PreviousPurchases_ComeAPageAtATime_AndAPageMoreJoinsTheListKept()
    {
        await App.SignInAsync();
        // The fake holds twelve products and reports more while page * size is below 12.
        var bought = Enumerable.Range(1, 12).Select(i => App.Product($"p{i}")).ToList();
        _api.Answer<(List<ProductModel>, bool)>("GetPreviouslyPurchasedProductsAsync", args =>
        {
            var (size, page) = ((int)args[0]!, (int)args[1]!);
            return (bought.Skip((page - 1) * size).Take(size).ToList(), page * size < bought.Count);
        });
        var stream = App.Get<IStreamPreviouslyPurchasedProducts>();

        var (first, hasMore) = await stream.ExecuteAsync(false, loadMore: false, pageIndex: 1);
        // Ten products on the first page shows that the use case asks for pages of 10.
        Assert.Equal((10, true), (first.Count, hasMore));
        var (again, _) = await stream.ExecuteAsync(false, loadMore: false, pageIndex: 1);
        // A repeat first-page request without loadMore returns the same list object, and the
        // server is not asked again.
        Assert.Same(first, again);

        var (next, hasMoreAfter) = await stream.ExecuteAsync(false, loadMore: true, pageIndex: 2);
        Assert.Equal(["p11", "p12"], next.Select(x => x.Sku));
        Assert.False(hasMoreAfter);
        // Loading more appends page 2 to the list the cache holds, so the first list now has all
        // 12.
        Assert.Same(first, App.Get<IQuickShopCache>().PreviousPurchasesProducts.PreviousPurchases);
        Assert.Equal(12, first.Count);
        // Only pages 1 and 2 were requested, one call each.
        Assert.Equal([1, 2], _api.CallsTo("GetPreviouslyPurchasedProductsAsync").Select(x => (int)x[1]!));
    }
}
