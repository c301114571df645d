/*
 * Supplies two read-only lists of image views, one holding a single slide and one holding four.
 * The page's markup can bind to them because the constructor makes this page the scroll view's
 * binding context. Each slide's image address is built from its fixed size and its number.
 */
using System.Collections.Generic;
using System.Linq;
using Food.Components;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;
using Colors = Microsoft.Maui.Graphics.Colors;

namespace Food.Pages.DebugPages.FeaturePages;

public partial class SlideShowsPage
{
    public IReadOnlyList<View> OneSlide { get; } = Enumerable.Range(1, 1).Select(i => BuildSlide(i)).ToList();

    /// <summary>
    /// Range(2, 4) yields 2, 3, 4 and 5, so these slides request different images from the single
    /// slide, which is numbered 1.
    /// </summary>
    public IReadOnlyList<View> FourSlides { get; } = Enumerable.Range(2, 4).Select(i => BuildSlide(i)).ToList();

    public SlideShowsPage()
    {
        InitializeComponent();

        SlideShowsPageScrollView.BindingContext = this;
    }

    /// <summary>
    /// Builds a single slide.
    /// </summary>
    private static View BuildSlide(int ordinate)
    {
        Image image = new()
        {
            HeightRequest = 200,
            WidthRequest = 343,
            Source = $"https://satyr.dev/{343}x{200}/{ordinate}",
            Aspect = Aspect.AspectFill,
            HorizontalOptions = LayoutOptions.FillAndExpand,
            VerticalOptions = LayoutOptions.FillAndExpand
        };

        return image;
    }
}
