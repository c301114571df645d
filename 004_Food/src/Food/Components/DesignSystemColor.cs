/*
 * A palette swatch for the design-system gallery: a rounded box above name and hex labels, all
 * bound to the control's own properties with source: this. ColorHex is computed on read, so a
 * change to Color raises a notification for it. HasBorder writes the stroke thickness straight
 * onto the stored Border.
 */
using Food.Resources;

namespace Food.Components;

/// <summary>
/// Design-system gallery: a swatch of one colour of the palette, with its name and hexadecimal value.
/// </summary>
public class DesignSystemColor : ContentView
{
    public static readonly BindableProperty ColorNameProperty = BindableProperty.Create(
        nameof(ColorName), typeof(string), typeof(DesignSystemColor), string.Empty);

    public static readonly BindableProperty ColorProperty = BindableProperty.Create(
        nameof(Color), typeof(Color), typeof(DesignSystemColor), Colors.Transparent,
        propertyChanged: (b, _, _) => ((DesignSystemColor)b).OnPropertyChanged(nameof(ColorHex)));

    /// <summary>
    /// A swatch as light as the page (White) gets a stroke around it.
    /// </summary>
    public static readonly BindableProperty HasBorderProperty = BindableProperty.Create(
        nameof(HasBorder), typeof(bool), typeof(DesignSystemColor), false,
        propertyChanged: (b, _, value) => ((DesignSystemColor)b)._swatch.StrokeThickness = (bool)value ? 1 : 0);

    /// <summary>
    /// Stored so the HasBorder callback can reach the swatch after construction.
    /// </summary>
    private readonly Border _swatch;

    public DesignSystemColor()
    {
        var swatch = new BoxView { WidthRequest = 64, HeightRequest = 64, CornerRadius = 8 };
        swatch.SetBinding(BoxView.ColorProperty, new Binding(nameof(Color), source: this));
        // StrokeThickness starts at 0 to match HasBorder's default of false, because the callback
        // runs only when the value changes.
        _swatch = new Border
        {
            Content = swatch, StrokeThickness = 0, Stroke = StaticResource.StrokeColor, HorizontalOptions = LayoutOptions.Center,
            StrokeShape = new Microsoft.Maui.Controls.Shapes.RoundRectangle { CornerRadius = 8 },
        };
        var name = new Label { Style = StaticStyle.BodySmall, HorizontalTextAlignment = TextAlignment.Center };
        name.SetBinding(Label.TextProperty, new Binding(nameof(ColorName), source: this));
        var hex = new Label { Style = StaticStyle.BodyXSmall, HorizontalTextAlignment = TextAlignment.Center, TextColor = StaticResource.GrayTextColor };
        hex.SetBinding(Label.TextProperty, new Binding(nameof(ColorHex), source: this));
        // A fixed width of 110 gives every swatch tile the same width, whatever its name or hex
        // text.
        Content = new VerticalStackLayout { Padding = new Thickness(8), Spacing = 4, WidthRequest = 110, Children = { _swatch, name, hex } };
    }

    public string ColorName
    {
        get => (string)GetValue(ColorNameProperty);
        set => SetValue(ColorNameProperty, value);
    }

    public bool HasBorder
    {
        get => (bool)GetValue(HasBorderProperty);
        set => SetValue(HasBorderProperty, value);
    }

    public Color Color
    {
        get => (Color)GetValue(ColorProperty);
        set => SetValue(ColorProperty, value);
    }

    /// <summary>
    /// Returns an empty string when Color is null, so the hex label never binds to null.
    /// </summary>
    public string ColorHex => Color?.ToArgbHex() ?? string.Empty;
}
