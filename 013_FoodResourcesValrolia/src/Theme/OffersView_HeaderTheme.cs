/*
 * Supplies layout styles for the offers screen header in its member states: a header grid, several
 * variants of a half red ellipse background image, a logo, a badge button, search bar padding and
 * ad carousel corners. Every property is expression-bodied, so each read returns a new Style or
 * value. The two platform-dependent properties check DeviceInfo.Platform at the moment of reading,
 * not once. The background variants differ only in top margin, height and vertical alignment; all
 * are 290 wide, start-aligned and stretched with Aspect.Fill.
 */
using Microsoft.Maui.Controls;
using Microsoft.Maui.Devices;
using JalbeRa.Controls;
using JalbeRa.Helpers;
using Food.Resources.Theme;

namespace Food.Resources.Valrolia.Theme;

public class OffersView_HeaderTheme : IOffersView_HeaderTheme
{
    #region Styles
    /// <summary>
    /// Thickness takes left, top, right and bottom, so the -24 at the bottom pulls the next element
    /// up by 24 to overlap the header.
    /// </summary>
    public Style HeaderGridStyle => new StyleBuilder<Grid>()
    {
        [Grid.MarginProperty] = new Thickness(0, 0, 0, -24)
    };

    /// <summary>
    /// Same as HeaderGridStyle but with a deeper -60 overlap for the Dortevik header.
    /// </summary>
    public Style DortevikHeaderGridStyle => new StyleBuilder<Grid>()
    {
        [Grid.MarginProperty] = new Thickness(0, 0, 0, -60)
    };

    /// <summary>
    /// This is the base background, with no margin and 232 high. The anonymous, ThunderBucks and
    /// Dortevik variants add a -24 top margin at the same height.
    /// </summary>
    public Style HeaderBackgroundStyle => new StyleBuilder<Image>()
    {
        [Image.SourceProperty] = StaticResource.Shape_Ellipse_Half_Red,
        [Image.AspectProperty] = Aspect.Fill,
        [Image.HorizontalOptionsProperty] = LayoutOptions.Start,
        [Image.HeightRequestProperty] = 232,
        [Image.WidthRequestProperty] = 290,
    };

    public Style AnonymousBackgroundStyle => new StyleBuilder<Image>()
    {
        [Image.SourceProperty] = StaticResource.Shape_Ellipse_Half_Red,
        [Image.AspectProperty] = Aspect.Fill,
        [Image.MarginProperty] = new Thickness(0, -24, 0, 0),
        [Image.HorizontalOptionsProperty] = LayoutOptions.Start,
        [Image.HeightRequestProperty] = 232,
        [Image.WidthRequestProperty] = 290,
    };

    /// <summary>
    /// This variant is shorter, 210 high, and shifted up 44. Vertical start keeps the ellipse
    /// pinned to the top instead of centered.
    /// </summary>
    public Style NotMemberBackgroundStyle => new StyleBuilder<Image>()
    {
        [Image.SourceProperty] = StaticResource.Shape_Ellipse_Half_Red,
        [Image.AspectProperty] = Aspect.Fill,
        [Image.MarginProperty] = new Thickness(0, -44, 0, 0),
        [Image.HorizontalOptionsProperty] = LayoutOptions.Start,
        [Image.VerticalOptionsProperty] = LayoutOptions.Start,
        [Image.HeightRequestProperty] = 210,
        [Image.WidthRequestProperty] = 290,
    };

    /// <summary>
    /// Same as NotMemberBackgroundStyle except on Android, where the upward shift is 24 instead of
    /// 44.
    /// </summary>
    public Style NotMemberWasMemberBackgroundStyle => new StyleBuilder<Image>()
    {
        [Image.SourceProperty] = StaticResource.Shape_Ellipse_Half_Red,
        [Image.AspectProperty] = Aspect.Fill,
        [Image.MarginProperty] = DeviceInfo.Platform == DevicePlatform.Android ? new Thickness(0, -24, 0, 0) : new Thickness(0, -44, 0, 0),
        [Image.HorizontalOptionsProperty] = LayoutOptions.Start,
        [Image.VerticalOptionsProperty] = LayoutOptions.Start,
        [Image.HeightRequestProperty] = 210,
        [Image.WidthRequestProperty] = 290,
    };

    public Style AirMilesBackgroundStyle => new StyleBuilder<Image>()
    {
        [Image.SourceProperty] = StaticResource.Shape_Ellipse_Half_Red,
        [Image.AspectProperty] = Aspect.Fill,
        [Image.MarginProperty] = new Thickness(0, -24, 0, 0),
        [Image.HorizontalOptionsProperty] = LayoutOptions.Start,
        [Image.VerticalOptionsProperty] = LayoutOptions.Start,
        [Image.HeightRequestProperty] = 210,
        [Image.WidthRequestProperty] = 290,
    };

    public Style ThunderBucksBackgroundStyle => new StyleBuilder<Image>()
    {
        [Image.SourceProperty] = StaticResource.Shape_Ellipse_Half_Red,
        [Image.AspectProperty] = Aspect.Fill,
        [Image.MarginProperty] = new Thickness(0, -24, 0, 0),
        [Image.HorizontalOptionsProperty] = LayoutOptions.Start,
        [Image.HeightRequestProperty] = 232,
        [Image.WidthRequestProperty] = 290,
    };

    public Style DortevikHeaderBackgroundStyle => new StyleBuilder<Image>()
    {
        [Image.SourceProperty] = StaticResource.Shape_Ellipse_Half_Red,
        [Image.AspectProperty] = Aspect.Fill,
        [Image.MarginProperty] = new Thickness(0, -24, 0, 0),
        [Image.HorizontalOptionsProperty] = LayoutOptions.Start,
        [Image.VerticalOptionsProperty] = LayoutOptions.Start,
        [Image.HeightRequestProperty] = 232,
        [Image.WidthRequestProperty] = 290
    };

    public Style HeaderLogoStyle => new StyleBuilder<Image>()
    {
        [Image.HeightRequestProperty] = 24
    };

    public Style HeaderBadgeButtonStyle => new StyleBuilder<CustomButton>()
    {
        [CustomButton.RoundedCornersProperty] = true
    };

    /// <summary>
    /// A negative top padding of 22 lifts the search bar up into the header area.
    /// </summary>
    public Microsoft.Maui.Thickness HeaderSearchBarPadding => new Microsoft.Maui.Thickness(0, -22, 0, 0);

    /// <summary>
    /// Android gets no padding, and other platforms get 4 at the top.
    /// </summary>
    public Microsoft.Maui.Thickness NotMemberHeaderSearchBarPadding => DeviceInfo.Platform == DevicePlatform.Android ? new Microsoft.Maui.Thickness(0) : new Microsoft.Maui.Thickness(0, 4, 0, 0);

    public Microsoft.Maui.CornerRadius AdCarouselViewCornerRadius => new Microsoft.Maui.CornerRadius(8);

    #endregion
}
