/*
 * Search bar border styles, both with transparent backgrounds. The header style also sets an
 * 8-unit rounded shape.
 */
using Food.Resources.Theme;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using JalbeRa.Helpers;

namespace Food.Resources.Valrolia.Theme;

public class SearchBarTheme : ISearchBarTheme
{
    public Style HeaderSearchBarFrameStyle => new StyleBuilder<Border>
    {
        [Border.StrokeShapeProperty] = new Microsoft.Maui.Controls.Shapes.RoundRectangle
        {
            CornerRadius = new CornerRadius(8)
        },
        [VisualElement.BackgroundColorProperty] = Colors.Transparent
    };

    /// <summary>
    /// This starts from StaticStyle.DefaultBorderShadowStyle and overrides only the background
    /// color.
    /// </summary>
    public Style SearchBarFrameStyle => new StyleBuilder<Border>(StaticStyle.DefaultBorderShadowStyle)
    {
        [VisualElement.BackgroundColorProperty] = Colors.Transparent
    };
}
