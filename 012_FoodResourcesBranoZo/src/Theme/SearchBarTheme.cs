/*
 * Two search bar border styles, both starting from StaticStyle.DefaultBorderShadowStyle and
 * replacing only the stroke shape with a rounded rectangle.
 */
using Food.Resources.Theme;

using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;

using JalbeRa.Helpers;

namespace Food.Resources.BranoZo.Theme;

public class SearchBarTheme : ISearchBarTheme
{
    /// <summary>
    /// The header version rounds its corners to 20, compared with 30 for the general search bar
    /// below.
    /// </summary>
    public Style HeaderSearchBarFrameStyle => new StyleBuilder<Border>(StaticStyle.DefaultBorderShadowStyle)
    {
        [Border.StrokeShapeProperty] = new RoundRectangle
        {
            CornerRadius = new CornerRadius(20)
        }
    };

    public Style SearchBarFrameStyle => new StyleBuilder<Border>(StaticStyle.DefaultBorderShadowStyle)
    {
        [Border.StrokeShapeProperty] = new RoundRectangle
        {
            CornerRadius = new CornerRadius(30)
        }
    };
}
