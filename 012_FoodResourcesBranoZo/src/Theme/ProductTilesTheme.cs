/*
 * Appearance of product tiles for this brand: a centred white badge label in the heading font at
 * size 20, square tile corners, a faint shadow and a 1-unit outline.
 */
using Food.Resources.Theme;

using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;

using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Resources.BranoZo.Theme;

public class ProductTilesTheme : IProductTilesTheme
{
    public Style ProductTilesBadgeStyle => new StyleBuilder<Label>()
    {
        [View.HorizontalOptionsProperty] = LayoutOptions.Center,
        [View.VerticalOptionsProperty] = LayoutOptions.Center,
        [Label.HorizontalTextAlignmentProperty] = TextAlignment.Center,
        [Label.FontFamilyProperty] = StaticResource.FontHeading,
        [Label.FontSizeProperty] = 20,
        [Label.TextColorProperty] = StaticResource.WhiteColor
    };

    public double ProductTilesBorderRadius => 0;
    /// <summary>
    /// 0.1 is on the 0 to 1 opacity scale, so the shadow is drawn at 10 percent.
    /// </summary>
    public float ProductTilesShadowOpacity => 0.1f;
    public int ProductTilesStrokeThickness => 1;
}
