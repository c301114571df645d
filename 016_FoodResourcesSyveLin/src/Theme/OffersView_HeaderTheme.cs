/*
 * Styles the offers view header: grids, a background image for each membership state, the logo,
 * the badge button, search bar padding and carousel corners. Every background style uses the same
 * peppers header image. Most of them fill horizontally, shift up 24 units with a negative top
 * margin and are 192 tall. ThunderBucks instead pins a 294×205 image to the top start. Each getter
 * builds a new Style on every read.
 */
using Food.Resources.Theme;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Resources.SyveLin.Theme;

public class OffersView_HeaderTheme : IOffersView_HeaderTheme
{
    /// <summary>
    /// The -30 bottom margin lets the element after the grid overlap it by 30 units. The Dortevik
    /// grid uses the same value.
    /// </summary>
    public Style HeaderGridStyle => new StyleBuilder<Grid>
    {
        { Grid.MarginProperty, new Thickness(0, 0, 0, -30) },
    };

    public Style DortevikHeaderGridStyle => new StyleBuilder<Grid>
    {
        { Grid.MarginProperty, new Thickness(0, 0, 0, -30) },
    };

    /// <summary>
    /// Unlike the membership-state variants, this style sets no height or margin, so the image's
    /// size comes from the surrounding layout.
    /// </summary>
    public Style HeaderBackgroundStyle => new StyleBuilder<Image>
    {
        { Image.SourceProperty, StaticResource.ImageBackground_Header_Peppers },
        { Image.AspectProperty, Aspect.AspectFill },
        { View.HorizontalOptionsProperty, LayoutOptions.Fill },
    };

    /// <summary>
    /// Grid.HorizontalOptionsProperty and Grid.HeightRequestProperty are the static fields Grid
    /// inherits from View and VisualElement. They set the Image's own layout options and height,
    /// not attached grid properties. The top margin of -24 lets the 192-tall image extend 24 units
    /// above its slot.
    /// </summary>
    public Style AnonymousBackgroundStyle => new StyleBuilder<Image>
    {
        { Image.SourceProperty, StaticResource.ImageBackground_Header_Peppers },
        { Image.AspectProperty, Aspect.AspectFill },
        { Image.MarginProperty, new Thickness(0, -24, 0, 0) },
        { Grid.HorizontalOptionsProperty, LayoutOptions.Fill },
        { Grid.HeightRequestProperty, 192 },
    };

    public Style NotMemberBackgroundStyle => new StyleBuilder<Image>
    {
        { Image.SourceProperty, StaticResource.ImageBackground_Header_Peppers },
        { Image.MarginProperty, new Thickness(0, -24, 0, 0) },
        { Image.AspectProperty, Aspect.AspectFill },
        { Grid.HorizontalOptionsProperty, LayoutOptions.Fill },
        { Grid.HeightRequestProperty, 192 },
    };

    public Style NotMemberWasMemberBackgroundStyle => new StyleBuilder<Image>
    {
        { Image.SourceProperty, StaticResource.ImageBackground_Header_Peppers },
        { Image.MarginProperty, new Thickness(0, -24, 0, 0) },
        { Image.AspectProperty, Aspect.AspectFill },
        { Grid.HorizontalOptionsProperty, LayoutOptions.Fill },
        { Grid.HeightRequestProperty, 192 },
    };

    public Style AirMilesBackgroundStyle => new StyleBuilder<Image>
    {
        { Image.SourceProperty, StaticResource.ImageBackground_Header_Peppers },
        { Image.AspectProperty, Aspect.AspectFill },
        { Image.MarginProperty, new Thickness(0, -24, 0, 0) },
        { Grid.HorizontalOptionsProperty, LayoutOptions.Fill },
        { Grid.HeightRequestProperty, 192 },
    };

    /// <summary>
    /// Start on both axes plus an explicit 294×205 size keeps this image at that size in the
    /// top-left corner, instead of stretching it across the width.
    /// </summary>
    public Style ThunderBucksBackgroundStyle => new StyleBuilder<Image>
    {
        { Image.SourceProperty, StaticResource.ImageBackground_Header_Peppers },
        { Image.AspectProperty, Aspect.AspectFill },
        { Grid.HorizontalOptionsProperty, LayoutOptions.Start },
        { Grid.VerticalOptionsProperty, LayoutOptions.Start },
        { VisualElement.HeightRequestProperty, 205 },
        { VisualElement.WidthRequestProperty, 294 },
    };

    public Style DortevikHeaderBackgroundStyle => new StyleBuilder<Image>
    {
        { Image.SourceProperty, StaticResource.ImageBackground_Header_Peppers },
        { Image.AspectProperty, Aspect.AspectFill },
        { View.HorizontalOptionsProperty, LayoutOptions.Fill },
        { Grid.VerticalOptionsProperty, LayoutOptions.Start },
        { Grid.MarginProperty, new Thickness(0, -24, 0, 0) },
        { Grid.HeightRequestProperty, 192 },
    };

    public Style HeaderLogoStyle => new StyleBuilder<Image>
    {
        { VisualElement.WidthRequestProperty, 143 },
        { VisualElement.HeightRequestProperty, 44 },
        { Image.MarginProperty, new Thickness(0, 21, 0, 0) },
    };

    /// <summary>
    /// Setting RoundedCorners to false matches ButtonTheme.HasRoundedCorners.
    /// </summary>
    public Style HeaderBadgeButtonStyle => new StyleBuilder<CustomButton>
    {
        { CustomButton.RoundedCornersProperty, false },
    };

    /// <summary>
    /// new Thickness(0, 0, 0, 0) and new Thickness(0) give the same zero padding on all four sides.
    /// </summary>
    public Thickness HeaderSearchBarPadding => new Thickness(0, 0, 0, 0);

    public Thickness NotMemberHeaderSearchBarPadding => new Thickness(0);

    /// <summary>
    /// A zero radius gives the ad carousel square corners.
    /// </summary>
    public CornerRadius AdCarouselViewCornerRadius => new CornerRadius(0);
}
