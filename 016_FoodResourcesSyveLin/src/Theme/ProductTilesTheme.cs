/*
 * Styles product tiles: a centered badge label in the heading font at size 20 in white, square
 * tile corners, a faint shadow and a 1-unit stroke.
 */
using Food.Resources.Theme;
using Food.Resources.Fonts;
using Microsoft.Maui.Controls;
using JalbeRa;
using Microsoft.Maui;
using Microsoft.Maui.Graphics;
using Microsoft.Maui.Controls.Shapes;
using JalbeRa.Helpers;

namespace Food.Resources.SyveLin.Theme;

public class ProductTilesTheme : IProductTilesTheme
{
    public Style ProductTilesBadgeStyle => new StyleBuilder<Label>
    {
        { View.HorizontalOptionsProperty, LayoutOptions.Center },
        { View.VerticalOptionsProperty, LayoutOptions.Center },
        { Label.HorizontalTextAlignmentProperty, LayoutOptions.Center },
        { Label.FontFamilyProperty, StaticResource.FontHeading },
        { Label.FontSizeProperty, 20 },
        { Label.TextColorProperty, StaticResource.WhiteColor },
    };

    public double ProductTilesBorderRadius => 0;

    /// <summary>
    /// 0.1f on the 0–1 opacity scale draws the shadow at 10%.
    /// </summary>
    public float ProductTilesShadowOpacity => 0.1f;

    public int ProductTilesStrokeThickness => 1;
}
