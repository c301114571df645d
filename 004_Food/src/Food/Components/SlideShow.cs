/*
 * Wraps a CarouselView and a linked IndicatorView in a vertical stack. The carousel's items,
 * height and width all come from this control's own bindable properties, so callers set Slides and
 * the size requests rather than touching the carousel.
 */
using Food.Resources;

namespace Food.Components;

/// <summary>
/// A row of slides (views) shown one at a time, swiped sideways, with a dot per slide under them.
/// </summary>
public class SlideShow : ContentView
{
    public static readonly BindableProperty SlidesProperty = BindableProperty.Create(
        nameof(Slides), typeof(IReadOnlyList<View>), typeof(SlideShow), null);

    /// <summary>
    /// A default of -1 matches MAUI's unset size request, so with no value the carousel sizes
    /// itself.
    /// </summary>
    public static readonly BindableProperty SlideHeightRequestProperty = BindableProperty.Create(
        nameof(SlideHeightRequest), typeof(double), typeof(SlideShow), -1d);

    public static readonly BindableProperty SlideWidthRequestProperty = BindableProperty.Create(
        nameof(SlideWidthRequest), typeof(double), typeof(SlideShow), -1d);

    public SlideShow()
    {
        var indicators = new IndicatorView
        {
            HorizontalOptions = LayoutOptions.Center,
            IndicatorColor = StaticResource.StrokeColor,
            SelectedIndicatorColor = StaticResource.PrimaryRedColor,
        };
        // Assigning IndicatorView links the dots to the carousel's position.
        var carousel = new CarouselView
        {
            IndicatorView = indicators,
            ItemTemplate = new DataTemplate(() =>
            {
                var slide = new ContentView();
                // Each item in Slides is already a View, so the template's ContentView binds its
                // Content to the item itself through the self path.
                slide.SetBinding(ContentView.ContentProperty, new Binding(Binding.SelfPath));
                return slide;
            }),
        };
        carousel.SetBinding(ItemsView.ItemsSourceProperty, new Binding(nameof(Slides), source: this));
        carousel.SetBinding(HeightRequestProperty, new Binding(nameof(SlideHeightRequest), source: this));
        // Bound with source: this, so changing either request later resizes the carousel.
        carousel.SetBinding(WidthRequestProperty, new Binding(nameof(SlideWidthRequest), source: this));

        Content = new VerticalStackLayout { Spacing = 8, Children = { carousel, indicators } };
    }

    public IReadOnlyList<View> Slides
    {
        get => (IReadOnlyList<View>)GetValue(SlidesProperty);
        set => SetValue(SlidesProperty, value);
    }

    public double SlideHeightRequest
    {
        get => (double)GetValue(SlideHeightRequestProperty);
        set => SetValue(SlideHeightRequestProperty, value);
    }

    public double SlideWidthRequest
    {
        get => (double)GetValue(SlideWidthRequestProperty);
        set => SetValue(SlideWidthRequestProperty, value);
    }
}
