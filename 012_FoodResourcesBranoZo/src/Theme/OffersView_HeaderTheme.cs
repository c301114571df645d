/*
 * Styles and measures for this brand's offers screen header. Every Style getter builds a new style
 * each time it is read. The background variants for the anonymous, non-member, former member,
 * AirMiles, ThunderBucks and Dortevik states all draw the same peppers image, and most of them
 * share one shape, so a change meant for all of them has to be made in each one.
 */
using Food.Resources.Theme;

using Microsoft.Maui;
using Microsoft.Maui.Controls;

using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Resources.BranoZo.Theme;

public class OffersView_HeaderTheme : IOffersView_HeaderTheme
{
    /// <summary>
    /// The bottom margin of -30 lets whatever follows the grid overlap its last 30 units; the
    /// Dortevik grid below uses the same value.
    /// </summary>
    public Style HeaderGridStyle => new StyleBuilder<Grid>
    {
        [View.MarginProperty] = new Thickness(0, 0, 0, -30)
    };

    public Style DortevikHeaderGridStyle => new StyleBuilder<Grid>
    {
        [View.MarginProperty] = new Thickness(0, 0, 0, -30)
    };

    public Style HeaderBackgroundStyle => new StyleBuilder<Border>
    {
        [VisualElement.BackgroundColorProperty] = StaticResource.PrimaryRedColor,
        [View.HorizontalOptionsProperty] = LayoutOptions.Fill
    };

    /// <summary>
    /// A top margin of -24 lifts the image 24 units above its slot, and AspectFill fills the
    /// 192-unit-high area, cropping the image where its proportions differ.
    /// </summary>
    public Style AnonymousBackgroundStyle => new StyleBuilder<Image>
    {
        [Image.SourceProperty] = StaticResource.ImageBackground_Header_Peppers,
        [Image.AspectProperty] = Aspect.AspectFill,
        [View.MarginProperty] = new Thickness(0, -24, 0, 0),
        [View.HorizontalOptionsProperty] = LayoutOptions.Fill,
        [VisualElement.HeightRequestProperty] = 192
    };

    public Style NotMemberBackgroundStyle => new StyleBuilder<Image>
    {
        [Image.SourceProperty] = StaticResource.ImageBackground_Header_Peppers,
        [View.MarginProperty] = new Thickness(0, -24, 0, 0),
        [Image.AspectProperty] = Aspect.AspectFill,
        [View.HorizontalOptionsProperty] = LayoutOptions.Fill,
        [VisualElement.HeightRequestProperty] = 192,
    };

    public Style NotMemberWasMemberBackgroundStyle => new StyleBuilder<Image>
    {
        [Image.SourceProperty] = StaticResource.ImageBackground_Header_Peppers,
        [View.MarginProperty] = new Thickness(0, -24, 0, 0),
        [Image.AspectProperty] = Aspect.AspectFill,
        [View.HorizontalOptionsProperty] = LayoutOptions.Fill,
        [VisualElement.HeightRequestProperty] = 192
    };

    public Style AirMilesBackgroundStyle => new StyleBuilder<Image>
    {
        [Image.SourceProperty] = StaticResource.ImageBackground_Header_Peppers,
        [Image.AspectProperty] = Aspect.AspectFill,
        [View.MarginProperty] = new Thickness(0, -24, 0, 0),
        [View.HorizontalOptionsProperty] = LayoutOptions.Fill,
        [VisualElement.HeightRequestProperty] = 192
    };

    /// <summary>
    /// Unlike the other backgrounds, this one keeps a fixed 294 by 205 box aligned to the start and
    /// top instead of filling the width, and it has no negative margin.
    /// </summary>
    public Style ThunderBucksBackgroundStyle => new StyleBuilder<Image>
    {
        [Image.SourceProperty] = StaticResource.ImageBackground_Header_Peppers,
        [Image.AspectProperty] = Aspect.AspectFill,
        [View.HorizontalOptionsProperty] = LayoutOptions.Start,
        [View.VerticalOptionsProperty] = LayoutOptions.Start,
        [VisualElement.HeightRequestProperty] = 205,
        [VisualElement.WidthRequestProperty] = 294
    };

    /// <summary>
    /// Has the same shape as the anonymous background plus VerticalOptions Start, which keeps it at
    /// the top of its cell.
    /// </summary>
    public Style DortevikHeaderBackgroundStyle => new StyleBuilder<Image>
    {
        [Image.SourceProperty] = StaticResource.ImageBackground_Header_Peppers,
        [Image.AspectProperty] = Aspect.AspectFill,
        [View.HorizontalOptionsProperty] = LayoutOptions.Fill,
        [View.VerticalOptionsProperty] = LayoutOptions.Start,
        [View.MarginProperty] = new Thickness(0, -24, 0, 0),
        [VisualElement.HeightRequestProperty] = 192
    };

    public Style HeaderLogoStyle => new StyleBuilder<Image>
    {
        [VisualElement.HeightRequestProperty] = 44,
        [View.MarginProperty] = new Thickness(0, 21, 0, 0)
    };

    public Style HeaderBadgeButtonStyle => new StyleBuilder<CustomButton>
    {
        [CustomButton.RoundedCornersProperty] = false
    };

    /// <summary>
    /// Both search bar paddings are zero on every side; new Thickness(0) and the four-argument form
    /// give the same value.
    /// </summary>
    public Thickness HeaderSearchBarPadding => new Thickness(0, 0, 0, 0);
    public Thickness NotMemberHeaderSearchBarPadding => new Thickness(0);
    public CornerRadius AdCarouselViewCornerRadius => new CornerRadius(0);
}
