/*
 * Gives the aisle list a 70 by 70 skeleton placeholder that stretches horizontally, and aisle
 * buttons with square corners.
 */
using Food.Resources.Theme;

using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;

using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Resources.BranoZo.Theme;

public class AislesTheme : IAislesTheme
{
    public Style AislesSkeletonStyle => new StyleBuilder<SkeletonPlaceholder>
    {
        [View.HorizontalOptionsProperty] = LayoutOptions.Fill,
        [VisualElement.HeightRequestProperty] = 70,
        [VisualElement.WidthRequestProperty] = 70
    };

    public double AisleButtonBorderRadius => 0;
    /// <summary>
    /// Built from AisleButtonBorderRadius, so the shape follows that value; a radius of 0 gives
    /// sharp corners.
    /// </summary>
    public RoundRectangle AisleButtonBorderRoundRectangle => new() { CornerRadius = new(AisleButtonBorderRadius) };
}
