/*
 * Styles product tiles: a centered, white, 11-point badge label in the heading font, plus border
 * values for radius, shadow and stroke.
 */
using Food.Resources.Theme;
using Microsoft.Maui.Controls;
using JalbeRa.Helpers;

namespace Food.Resources.Valrolia.Theme;

public class ProductTilesTheme : IProductTilesTheme
{
    #region Styles
    public Style ProductTilesBadgeStyle => new StyleBuilder<Label>
    {
        [View.HorizontalOptionsProperty] = LayoutOptions.Center,
        [View.VerticalOptionsProperty] = LayoutOptions.Center,
        [Label.HorizontalTextAlignmentProperty] = TextAlignment.Center,
        [Label.FontSizeProperty] = 11,
        [Label.FontFamilyProperty] = StaticResource.FontHeading,
        [Label.TextColorProperty] = StaticResource.WhiteColor
    };
    #endregion

    #region Border
    /// <summary>
    /// With a stroke of 0 no outline is drawn, so the tile edge shows only through its 8-unit
    /// rounding and its 16 percent shadow.
    /// </summary>
    public double ProductTilesBorderRadius => 8;
    public float ProductTilesShadowOpacity => 0.16f;
    public int ProductTilesStrokeThickness => 0;
    #endregion
}
