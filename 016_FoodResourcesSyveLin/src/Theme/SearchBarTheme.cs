/*
 * Builds the search bar border styles with StaticStyle.DefaultBorderShadowStyle passed in, and
 * sets only the stroke shape. The header bar uses a corner radius of 20 and the regular bar 30.
 * Each read makes a new Style and RoundRectangle, so no shape instance is shared between borders.
 */
using Food.Resources.Theme;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using JalbeRa;
using JalbeRa.Helpers;

namespace Food.Resources.SyveLin.Theme;

public class SearchBarTheme : ISearchBarTheme
{
    public Style HeaderSearchBarFrameStyle => new StyleBuilder<Border>(StaticStyle.DefaultBorderShadowStyle)
    {
        {
            Border.StrokeShapeProperty, new RoundRectangle
            {
                CornerRadius = new CornerRadius(20),
            }
        },
    };

    public Style SearchBarFrameStyle => new StyleBuilder<Border>(StaticStyle.DefaultBorderShadowStyle)
    {
        {
            Border.StrokeShapeProperty, new RoundRectangle
            {
                CornerRadius = new(30),
            }
        }
    };
}
