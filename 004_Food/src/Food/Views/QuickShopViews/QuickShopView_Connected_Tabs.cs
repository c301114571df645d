using System.Collections.ObjectModel;
using Food.Application.UseCases.Favourites;
using Food.Application.UseCases.Products;
using Food.Application.UseCases.QuickShop;
using Food.Application.ViewModels.Favourites;
using Food.Application.ViewModels.Products;
using Food.Application.ViewModels.QuickShop;
using Food.Components;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Converters;

namespace Food.Views.QuickShopViews;

/// <summary>
/// A tab of the signed-in quick shop: a list of products, each as a full-width tile, or a message when there is
/// none. Each tab loads its products its own way.
/// </summary>
public abstract class QuickShopProductsTab<TItem> : CustomContentView
{
    protected QuickShopProductsTab(string emptyTitle, string emptyDescription, Func<View> itemView)
    {
        var empty = new VerticalStackLayout
        {
            Padding = new Thickness(16),
            Spacing = 8,
            Children =
            {
                new Label { Style = StaticStyle.H4Label, Text = emptyTitle },
                new Label { Style = StaticStyle.BodySmall, Text = emptyDescription, TextColor = StaticResource.GrayTextColor },
            },
        };
        empty.SetBinding(IsVisibleProperty, new Binding($"{nameof(Items)}.Count", source: this, converter: StaticConverters.Falsy));

        var list = new VerticalStackLayout { Padding = new Thickness(16), Spacing = 12 };
        list.SetBinding(BindableLayout.ItemsSourceProperty, new Binding(nameof(Items), source: this));
        BindableLayout.SetItemTemplate(list, new DataTemplate(itemView));

        Content = new CustomScrollView { Content = new VerticalStackLayout { Children = { empty, list } } };
    }

    public ObservableCollection<TItem> Items { get; } = new();

    /// <summary>
    /// Loads the tab's products (again from the server when refresh).
    /// </summary>
    public Task LoadAsync(bool refresh = false) =>
        HandleExceptionAsync(() => UseLoadingAsync(async () =>
        {
            var items = await GetItemsAsync(refresh);
            await UseMainThreadAsync(() =>
            {
                Items.Clear();
                foreach (var item in items)
                    Items.Add(item);
            });
            await OnLoadedAsync(items);
        }));

    protected abstract Task<IReadOnlyList<TItem>> GetItemsAsync(bool refresh);

    protected virtual Task OnLoadedAsync(IReadOnlyList<TItem> items) => Task.CompletedTask;

    protected static View ProductTile(string path)
    {
        var tile = new ProductTile_FullWidth();
        tile.SetBinding(ProductTile_FullWidth.ProductProperty, path);
        return tile;
    }
}

/// <summary>
/// The products the member buys usually.
/// </summary>
public class QuickShopView_Connected_Usuals() : QuickShopProductsTab<ProductViewModel>(
    QuickShopTextResource.Connected_NoUsuals_Title, QuickShopTextResource.Connected_NoUsuals_Description, () => ProductTile("."))
{
    private static IStreamUsualProducts _streamUsualProducts => DependencyService.Get<IStreamUsualProducts>();

    protected override async Task<IReadOnlyList<ProductViewModel>> GetItemsAsync(bool refresh) =>
        await _streamUsualProducts.ExecuteAsync(refresh, _cancellationToken);
}

/// <summary>
/// The products of the user's previous orders.
/// </summary>
public class QuickShopView_Connected_PreviousPurchases() : QuickShopProductsTab<ProductViewModel>(
    QuickShopTextResource.Connected_NoPreviousOrders_Title, QuickShopTextResource.Connected_NoPreviousOrders_Description, () => ProductTile("."))
{
    private static IStreamPreviouslyPurchasedProducts _streamPreviouslyPurchasedProducts => DependencyService.Get<IStreamPreviouslyPurchasedProducts>();

    protected override async Task<IReadOnlyList<ProductViewModel>> GetItemsAsync(bool refresh) =>
        (await _streamPreviouslyPurchasedProducts.ExecuteAsync(refresh, loadMore: false, pageIndex: 0, _cancellationToken)).products;
}

/// <summary>
/// The user's favourites, each with a box to select it; the bar under the tab adds the selected ones to the
/// cart or exports the list.
/// </summary>
public class QuickShopView_Connected_Favourites : QuickShopProductsTab<CheckableProductViewModel>
{
    private static IGetAllFavourites _getAllFavourites => DependencyService.Get<IGetAllFavourites>();
    private static IAddAllSelectedProductsToCart _addAllSelectedProductsToCart => DependencyService.Get<IAddAllSelectedProductsToCart>();

    public QuickShopView_Connected_Favourites()
        : base(QuickShopTextResource.Connected_NoFavourites_Title, QuickShopTextResource.Connected_NoFavourites_Description, FavouriteRow)
    {
        var addToCart = new CustomButton { Style = StaticStyle.MediumPrimaryButtonLight, Text = QuickShopTextResource.Connected_Favourites_AddToCart };
        addToCart.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(() => _addAllSelectedProductsToCart.ExecuteAsync(Vm)));
        var export = new CustomButton { Style = StaticStyle.MediumSecondaryButtonLight, Text = QuickShopTextResource.Connected_Favourites_Export };
        export.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.PushModalAsync(new QuickShop_ExportFavouritesDrawer(Vm))));

        var bar = new HorizontalStackLayout { Padding = new Thickness(16, 8), Spacing = 8, BackgroundColor = StaticResource.WhiteColor, Children = { addToCart, export } };
        bar.SetBinding(IsVisibleProperty, new Binding($"{nameof(Items)}.Count", source: this, converter: StaticConverters.Truthy));
        this.SetInjectContentIntoAncestor(bar);
    }

    public QuickShopFavouritesViewModel Vm { get; } = new();

    protected override async Task<IReadOnlyList<CheckableProductViewModel>> GetItemsAsync(bool refresh) =>
        await _getAllFavourites.ExecuteAsync(refresh, _cancellationToken);

    protected override Task OnLoadedAsync(IReadOnlyList<CheckableProductViewModel> items)
    {
        Vm.AllFavourites = new ObservableCollection<CheckableProductViewModel>(items);
        return Task.CompletedTask;
    }

    private static View FavouriteRow()
    {
        var check = new CheckBox { VerticalOptions = LayoutOptions.Center };
        check.SetBinding(CheckBox.IsCheckedProperty, new Binding(nameof(CheckableProductViewModel.IsChecked), BindingMode.TwoWay));
        var tile = ProductTile(nameof(CheckableProductViewModel.Product));
        var row = new Grid { ColumnDefinitions = { new ColumnDefinition(GridLength.Auto), new ColumnDefinition(GridLength.Star) }, Children = { check, tile } };
        Grid.SetColumn(tile, 1);
        return row;
    }
}
