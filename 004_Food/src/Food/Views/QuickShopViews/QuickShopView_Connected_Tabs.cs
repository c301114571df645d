using System.Collections.ObjectModel;
using Food.Application.Services;
using Food.Application.UseCases.Favourites;
using Food.Application.UseCases.Products;
using Food.Application.UseCases.QuickShop;
using Food.Application.ViewModels.Favourites;
using Food.Application.ViewModels.Products;
using Food.Application.ViewModels.QuickShop;
using Food.Components;
using Food.Definitions.Exceptions;
using Food.Resources;
using Food.Services;
using Food.Views.AccountViews;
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

        Body = new VerticalStackLayout { Children = { empty, list } };
        Content = new CustomScrollView { Content = Body };
    }

    /// <summary>
    /// The tab's scrolled content: the message when there is nothing, then the list.
    /// </summary>
    protected VerticalStackLayout Body { get; }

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
/// The products of the user's previous orders, a page at a time: "Show more" asks for the next page while the server
/// has more. "My orders" opens the order history.
/// </summary>
public class QuickShopView_Connected_PreviousPurchases : QuickShopProductsTab<ProductViewModel>
{
    private static IStreamPreviouslyPurchasedProducts _streamPreviouslyPurchasedProducts => DependencyService.Get<IStreamPreviouslyPurchasedProducts>();

    private List<ProductViewModel>? _loaded;
    private int _page;
    private bool _hasMore;

    public QuickShopView_Connected_PreviousPurchases()
        : base(QuickShopTextResource.Connected_NoPreviousOrders_Title, QuickShopTextResource.Connected_NoPreviousOrders_Description, () => ProductTile("."))
    {
        var myOrders = new CustomButton { Style = StaticStyle.SmallTextButtonLight, Text = QuickShopTextResource.Connected_PreviousOrders_MyOrders, HorizontalOptions = LayoutOptions.End };
        myOrders.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.PushAsync(new LoyaltyDashboard_IxviNia_History(), true)));
        Body.Insert(0, myOrders);

        var showMore = new CustomButton { Style = StaticStyle.MediumSecondaryButtonLight, Text = QuickShopTextResource.Connected_PreviousOrders_ShowMore, Margin = new Thickness(16, 0, 16, 16) };
        showMore.SetBinding(IsVisibleProperty, new Binding(nameof(HasMore), source: this));
        showMore.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(LoadMoreAsync));
        Body.Add(showMore);
    }

    /// <summary>
    /// Whether the server has a page after those shown.
    /// </summary>
    public bool HasMore
    {
        get => _hasMore;
        private set { _hasMore = value; OnPropertyChanged(); }
    }

    protected override async Task<IReadOnlyList<ProductViewModel>> GetItemsAsync(bool refresh)
    {
        var (products, hasMore) = await _streamPreviouslyPurchasedProducts.ExecuteAsync(refresh, loadMore: false, pageIndex: 1, _cancellationToken);
        // The use case answers with the list it keeps, the pages already added to it included, unless it asked the
        // server again, which starts over at the first page.
        if (!ReferenceEquals(products, _loaded))
            _page = 1;
        _loaded = products;
        HasMore = hasMore;
        return products;
    }

    private async Task LoadMoreAsync()
    {
        var (products, hasMore) = await _streamPreviouslyPurchasedProducts.ExecuteAsync(false, loadMore: true, pageIndex: _page + 1, _cancellationToken);
        _page++;
        HasMore = hasMore;
        await UseMainThreadAsync(() =>
        {
            foreach (var product in products)
                Items.Add(product);
        });
    }
}

/// <summary>
/// The user's favourites grouped by aisle, each aisle folding open or shut when its name is tapped, each product with
/// a box to select it; the bar under the tab adds the selected ones to the cart or exports the list.
/// </summary>
public class QuickShopView_Connected_Favourites : QuickShopProductsTab<CollapsibleAisleGroupViewModel>
{
    private static IGetGroupedFavourites _getGroupedFavourites => DependencyService.Get<IGetGroupedFavourites>();
    private static IAddAllSelectedProductsToCart _addAllSelectedProductsToCart => DependencyService.Get<IAddAllSelectedProductsToCart>();
    private static IWebViewService _webViews => DependencyService.Get<IWebViewService>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    public QuickShopView_Connected_Favourites()
        : base(QuickShopTextResource.Connected_NoFavourites_Title, QuickShopTextResource.Connected_NoFavourites_Description, AisleGroup)
    {
        var addToCart = new CustomButton { Style = StaticStyle.MediumPrimaryButtonLight, Text = QuickShopTextResource.Connected_Favourites_AddToCart };
        addToCart.SetBinding(IsEnabledProperty, new Binding($"{nameof(Vm)}.{nameof(Vm.HasSelectedFavourites)}", source: this));
        addToCart.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(AddSelectedToCartAsync));
        var export = new CustomButton { Style = StaticStyle.MediumSecondaryButtonLight, Text = QuickShopTextResource.Connected_Favourites_Export };
        export.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.PushModalAsync(new QuickShop_ExportFavouritesDrawer(Vm))));

        var bar = new HorizontalStackLayout { Padding = new Thickness(16, 8), Spacing = 8, BackgroundColor = StaticResource.WhiteColor, Children = { addToCart, export } };
        bar.SetBinding(IsVisibleProperty, new Binding($"{nameof(Items)}.Count", source: this, converter: StaticConverters.Truthy));
        this.SetInjectContentIntoAncestor(bar);
    }

    public QuickShopFavouritesViewModel Vm { get; } = new() { IsGroupedFavourites = true };

    /// <summary>
    /// The server's refusals untick their boxes; the quick shop then says that some products could not be added. Where
    /// there is no cart to add to, the shopper chooses a service and a time slot, as from the feed.
    /// </summary>
    private async Task AddSelectedToCartAsync()
    {
        var selected = Vm.SelectedFavouritesCount;
        try
        {
            await _addAllSelectedProductsToCart.ExecuteAsync(Vm);
        }
        catch (Exception ex) when (ex is MustCreateCartException || ex is CartException)
        {
            await InnerNavigation.PushAsync(await _webViews.GetServiceAndTimeslotWebViewAsync(), true);
            return;
        }
        if (Vm.SelectedFavouritesCount < selected && Ancestors.OfType<QuickShopView_Connected>().FirstOrDefault() is { } quickShop)
            await quickShop.AddErrorAsync(new AddToCartMultipleErrorsDismissableNotification());
    }

    protected override async Task<IReadOnlyList<CollapsibleAisleGroupViewModel>> GetItemsAsync(bool refresh)
    {
        var groups = new List<CollapsibleAisleGroupViewModel>();
        await foreach (var group in _getGroupedFavourites.ExecuteAsync(_cancellationToken))
            groups.Add(group);
        return groups;
    }

    protected override Task OnLoadedAsync(IReadOnlyList<CollapsibleAisleGroupViewModel> items)
    {
        // A ticked box puts its product in mass insertion mode (its tile then sets the quantity to add); the selection is
        // counted again each time a box is ticked or cleared.
        foreach (var product in items.SelectMany(x => x.Products))
            product.PropertyChanged += (_, e) =>
            {
                if (e.PropertyName == nameof(CheckableProductViewModel.IsChecked))
                {
                    product.Product.InMassInsertionMode = product.IsChecked;
                    _trackingService.TrackToggleMassInsertionToCart(GetType(), product);
                    Vm.UpdateFavouriteSelectionState();
                }
            };
        Vm.GroupedFavourites = new ObservableCollection<CollapsibleAisleGroupViewModel>(items);
        return Task.CompletedTask;
    }

    private static View AisleGroup()
    {
        var name = new Label { Style = StaticStyle.H5Label };
        name.SetBinding(Label.TextProperty, nameof(CollapsibleAisleGroupViewModel.AisleName));
        var arrow = new Label { FontFamily = StaticResource.FontCustomIcons, Text = StaticResource.Glyph_IconArrowBottom, VerticalOptions = LayoutOptions.Center };
        arrow.SetBinding(RotationProperty, nameof(CollapsibleAisleGroupViewModel.ArrowRotationDegrees));
        var header = new Grid { ColumnDefinitions = { new ColumnDefinition(GridLength.Star), new ColumnDefinition(GridLength.Auto) }, Children = { name, arrow } };
        Grid.SetColumn(arrow, 1);
        var tap = new TapGestureRecognizer();
        tap.Tapped += (sender, _) =>
        {
            if (((BindableObject)sender!).BindingContext is CollapsibleAisleGroupViewModel group)
                group.IsToggled = !group.IsToggled;
        };
        header.GestureRecognizers.Add(tap);

        var products = new VerticalStackLayout { Spacing = 12 };
        products.SetBinding(BindableLayout.ItemsSourceProperty, nameof(CollapsibleAisleGroupViewModel.Products));
        products.SetBinding(IsVisibleProperty, nameof(CollapsibleAisleGroupViewModel.IsToggled));
        BindableLayout.SetItemTemplate(products, new DataTemplate(FavouriteRow));
        return new VerticalStackLayout { Spacing = 12, Children = { header, products } };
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
