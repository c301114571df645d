/*
 * Shows the SKUs saved as recently scanned as product tiles, newest first. On each appearance it
 * reads the saved SKUs, looks up their products and refills Products on the main thread. The
 * "clear all" button shows while Products.Count is non-zero, and the empty message shows while it
 * is zero. Clearing erases the saved list, then empties Products.
 */
using System.Collections.ObjectModel;
using Food.Application.UseCases.Products;
using Food.Application.ViewModels.Products;
using Food.Components;
using Food.Definitions.Repositories;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Converters;

namespace Food.Views.ProductViews;

/// <summary>
/// The products scanned lately on this device (newest first), each as a product tile; "clear all" forgets them.
/// </summary>
public class RecentlyScannedProductsView : CustomContentView
{
    private static IUserSettingsRepository _userSettings => DependencyService.Get<IUserSettingsRepository>();
    private static ISearchProductsBySku _searchProductsBySku => DependencyService.Get<ISearchProductsBySku>();

    public RecentlyScannedProductsView()
    {
        Title = AislesTextResource.ProductScan_RecentlyScanned;
        BackgroundColor = StaticResource.LightBackgroundColor;

        var clearAll = new CustomButton { Style = StaticStyle.SmallTextButtonLight, Text = AislesTextResource.ProductScan_ClearAll, HorizontalOptions = LayoutOptions.End };
        clearAll.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(ClearAllAsync));
        clearAll.SetBinding(IsVisibleProperty, new Binding($"{nameof(Products)}.Count", source: this, converter: StaticConverters.Truthy));

        var empty = new VerticalStackLayout
        {
            Spacing = 8,
            Children =
            {
                new Label { Style = StaticStyle.H4Label, Text = AislesTextResource.ProductScan_NoProduct },
                new Label { Style = StaticStyle.BodySmall, Text = AislesTextResource.ProductScan_NoProductInfo },
            },
        };
        empty.SetBinding(IsVisibleProperty, new Binding($"{nameof(Products)}.Count", source: this, converter: StaticConverters.Falsy));

        var products = new VerticalStackLayout { Spacing = 12 };
        products.SetBinding(BindableLayout.ItemsSourceProperty, new Binding(nameof(Products), source: this));
        BindableLayout.SetItemTemplate(products, new DataTemplate(() =>
        {
            var tile = new ProductTile_FullWidth();
            tile.SetBinding(ProductTile_FullWidth.ProductProperty, new Binding("."));
            return tile;
        }));

        Content = new CustomScrollView { Content = new VerticalStackLayout { Padding = new Thickness(16), Spacing = 16, Children = { clearAll, empty, products } } };
    }

    public ObservableCollection<ProductViewModel> Products { get; } = new();

    protected override Task OnCustomAppearing() => UseLoadingAsync(LoadAsync);

    private async Task LoadAsync()
    {
        var scanned = await _userSettings.GetRecentlyScannedProductSkusAsync();
        // Sorting by timestamp, newest first, sets the display order: with A scanned at 10 and B
        // at 20, skus is [B, A].
        var skus = scanned.OrderByDescending(x => x.timestamp).Select(x => x.sku).ToList();
        // With no saved SKUs, the search is not called and found is empty.
        var found = skus.Count == 0 ? [] : await _searchProductsBySku.ExecuteAsync(skus, cancellationToken: _cancellationToken);

        await UseMainThreadAsync(() =>
        {
            Products.Clear();
            // The search results are put back into skus order. A product whose Sku is not in the
            // list gets IndexOf -1 and sorts first; for a repeated SKU, IndexOf returns its first
            // position.
            foreach (var product in found.OrderBy(x => skus.IndexOf(x.Sku)))
                Products.Add(product);
        });
    }

    private async Task ClearAllAsync()
    {
        // If clearing the store throws, Products is not emptied.
        await _userSettings.ClearRecentlyScannedProductSkusAsync();
        await UseMainThreadAsync(() => Products.Clear());
    }
}
