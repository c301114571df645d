/*
 * Builds a data template whose label shows each bound string item, left-aligned, gray and
 * lowercased, in the carousel's overline style.
 */
using Food.Resources;

namespace Food.Components;

public partial class OffersViewProductTile_Carousel : ContentView
{
    static DataTemplate CreateOverlineTextTemplate() => new DataTemplate(() =>
    {
        var overlineLabel = new Label
        {
            HorizontalOptions = LayoutOptions.Start,
            Style = StaticStyle.BodyOverline
        };
        // The binding reads the binding context itself, so each templated item must be a string.
        overlineLabel.SetBinding(Label.TextProperty, static (string text) => text);
        overlineLabel.TextColor = StaticResource.GrayTextColor;
        overlineLabel.TextTransform = TextTransform.Lowercase;
        return overlineLabel;
    });
}
