/*
 * Styles the aisle screens: a 70×70 skeleton placeholder that fills horizontally, and the border
 * shape used by aisle buttons. Each getter returns a new instance.
 */
using Food.Resources.Theme;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Resources.SyveLin.Theme;

public class AislesTheme : IAislesTheme
{
    public Style AislesSkeletonStyle => new StyleBuilder<SkeletonPlaceholder>
    {
        { View.HorizontalOptionsProperty, LayoutOptions.Fill },
        { VisualElement.HeightRequestProperty, 70 },
        { VisualElement.WidthRequestProperty, 70 },
    };

    public double AisleButtonBorderRadius => 0;

    /// <summary>
    /// The corner radius is taken from AisleButtonBorderRadius, so its value of 0 yields square
    /// corners. Change that property rather than this shape.
    /// </summary>
    public RoundRectangle AisleButtonBorderRoundRectangle => new()
    {
        CornerRadius = new(AisleButtonBorderRadius),
    };
}
