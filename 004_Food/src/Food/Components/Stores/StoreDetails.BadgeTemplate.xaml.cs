/*
 * Builds the item template for store badges: each item becomes a two-row grid with an icon glyph
 * bound to the badge's Icon text and a 1-pixel vertical separator beneath it. The separator's
 * visibility follows the badge's IsLast flag. The factory lambda runs once per item, so every
 * badge gets its own grid and bindings.
 */
using Food.Application.ViewModels.Stores;
using Food.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;
using JalbeRa.Converters;

namespace Food.Components.Stores;
public partial class StoreDetails : CustomContentView
{
    private static DataTemplate CreateBadgeTemplate() => new DataTemplate(() =>
    {
        // The Auto row fits the icon's height, and the star row gives the remaining space to the
        // separator.
        var grid = new Grid
        {
            RowDefinitions =
            {
                new RowDefinition { Height = GridLength.Auto },
                new RowDefinition { Height = GridLength.Star },
            },
        };

        var icon = new Label
        {
            FontFamily = StaticResource.FontCustomIcons,
            FontSize = 24d,
            HorizontalOptions = LayoutOptions.CenterAndExpand,
            TextColor = StaticResource.PrimaryCharcoalColor,
            VerticalOptions = LayoutOptions.Center,
        };
        Grid.SetRow(icon, 0);
        // The binding has no source, so it resolves against each item's BindingContext, which is
        // expected to be a StoreBadgeViewModel.
        icon.SetBinding(Label.TextProperty, new Binding(nameof(StoreBadgeViewModel.Icon)));
        grid.Children.Add(icon);

        var separator = new BoxView
        {
            Margin = new Thickness(16d, 0d),
            BackgroundColor = StaticResource.StrokeColor,
            HeightRequest = 24d,
            WidthRequest = 1d,
        };
        Grid.SetRow(separator, 1);
        // IsLast passes through the Falsy converter rather than binding directly, so the
        // separator's visibility is the converter's result for IsLast.
        separator.SetBinding(VisualElement.IsVisibleProperty, new Binding(nameof(StoreBadgeViewModel.IsLast), converter: StaticConverters.Falsy));
        grid.Children.Add(separator);

        return grid;
    });
}
