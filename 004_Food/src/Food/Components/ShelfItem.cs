/*
 * Lays out a dashboard row in code: a 48-unit red circle holding the Icon view, a column of title,
 * subtitle and embedded content, and a tap recognizer over the whole row that raises Clicked.
 * Every inner control binds to this control's own properties with source: this, so the row shows
 * its own values whatever BindingContext it is given.
 */
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Components;

/// <summary>
/// One row of the account dashboards: an icon in a coloured circle, a title, a subtitle and optional content
/// under them; tapping the row raises Clicked.
/// </summary>
public class ShelfItem : CustomContentView
{
    public static readonly BindableProperty SubtitleProperty = BindableProperty.Create(
        nameof(Subtitle), typeof(string), typeof(ShelfItem), string.Empty);

    public static readonly BindableProperty IconProperty = BindableProperty.Create(
        nameof(Icon), typeof(View), typeof(ShelfItem));

    public static readonly BindableProperty EmbeddedContentProperty = BindableProperty.Create(
        nameof(EmbeddedContent), typeof(View), typeof(ShelfItem));

    public event EventHandler? Clicked;

    public ShelfItem()
    {
        var icon = new ContentView();
        // The ContentView's Content follows Icon, so setting Icon later replaces what sits in the
        // circle.
        icon.SetBinding(ContentView.ContentProperty, new Binding(nameof(Icon), source: this));
        var iconCircle = new Border
        {
            BackgroundColor = StaticResource.PrimaryRedColor,
            StrokeThickness = 0,
            StrokeShape = new Microsoft.Maui.Controls.Shapes.Ellipse(),
            WidthRequest = 48,
            HeightRequest = 48,
            VerticalOptions = LayoutOptions.Start,
            Content = icon,
        };

        var title = new Label { Style = StaticStyle.BodyMedium, TextColor = StaticResource.PrimaryCharcoalColor };
        title.SetBinding(Label.TextProperty, new Binding(nameof(Title), source: this));
        var subtitle = new Label { Style = StaticStyle.BodySmall, TextColor = StaticResource.GrayTextColor };
        subtitle.SetBinding(Label.TextProperty, new Binding(nameof(Subtitle), source: this));
        // The subtitle's visibility follows Subtitle through the Truthy converter; its default is
        // an empty string rather than null.
        subtitle.SetBinding(IsVisibleProperty, new Binding(nameof(Subtitle), source: this, converter: JalbeRa.Converters.StaticConverters.Truthy));
        var embedded = new ContentView();
        embedded.SetBinding(ContentView.ContentProperty, new Binding(nameof(EmbeddedContent), source: this));

        var texts = new VerticalStackLayout { Spacing = 4, VerticalOptions = LayoutOptions.Center, Children = { title, subtitle, embedded } };
        var row = new Grid
        {
            Padding = new Thickness(16, 12),
            ColumnSpacing = 16,
            ColumnDefinitions = { new ColumnDefinition(GridLength.Auto), new ColumnDefinition(GridLength.Star) },
            Children = { iconCircle, texts },
        };
        // Only the texts need a column set; the circle stays in column 0, the Auto column sizes
        // itself to the circle, and the texts take the remaining Star width.
        Grid.SetColumn(texts, 1);
        // The recognizer sits on the whole grid, so a tap anywhere on the row counts; with no
        // subscriber the null-conditional invoke does nothing.
        row.GestureRecognizers.Add(new TapGestureRecognizer { Command = new Command(() => Clicked?.Invoke(this, EventArgs.Empty)) });

        Content = row;
    }

    public string Subtitle
    {
        get => (string)GetValue(SubtitleProperty);
        set => SetValue(SubtitleProperty, value);
    }

    public View Icon
    {
        get => (View)GetValue(IconProperty);
        set => SetValue(IconProperty, value);
    }

    public View EmbeddedContent
    {
        get => (View)GetValue(EmbeddedContentProperty);
        set => SetValue(EmbeddedContentProperty, value);
    }
}
