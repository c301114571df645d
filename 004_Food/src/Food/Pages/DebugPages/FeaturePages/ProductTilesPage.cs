/*
 * Runs an autocomplete search for "a" when the page appears and, for each of up to two products,
 * adds a heading and a tile in both carousel and full-width styles to _tiles.
 */
using Food.Application.UseCases.Products;
using Food.Components;
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.FeaturePages;

/// <summary>
/// Feature gallery: the product tiles (carousel size and full width) with products the server proposes for a
/// search.
/// </summary>
public class ProductTilesPage : CustomContentPage
{
    /// <summary>
    /// This is resolved through DependencyService on every read.
    /// </summary>
    private static IAutocompleteSearch _autocompleteSearch => DependencyService.Get<IAutocompleteSearch>();

    private readonly VerticalStackLayout _tiles = new() { Spacing = 16 };

    public ProductTilesPage()
    {
        Title = "Product tiles";
        BackgroundColor = StaticResource.LightBackgroundColor;
        Content = new CustomScrollView { Content = new VerticalStackLayout { Padding = new Thickness(16), Spacing = 16, Children = { _tiles } } };
    }

    protected override async Task OnCustomAppearing()
    {
        // Tiles are only appended, so skipping here keeps a later pass from adding another set.
        if (!_firstTimeForInstance)
            return;

        // Only the product list of the returned pair is used; the first element is discarded.
        var (_, products) = await _autocompleteSearch.ExecuteAsync("a", _cancellationToken);
        await UseMainThreadAsync(() =>
        {
            // Each product adds four children, so two products give eight; with no products,
            // _tiles stays empty.
            foreach (var product in products.Take(2))
            {
                _tiles.Children.Add(new Label { Style = StaticStyle.H4Label, Text = "Carousel size (303px)" });
                _tiles.Children.Add(new ProductTile_Carousel { Product = product });
                _tiles.Children.Add(new Label { Style = StaticStyle.H4Label, Text = "Full width (343 px)" });
                _tiles.Children.Add(new ProductTile_FullWidth { Product = product });
            }
            return Task.CompletedTask;
        });
    }
}
