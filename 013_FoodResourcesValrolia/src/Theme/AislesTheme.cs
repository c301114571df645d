/*
 * Supplies aisle-list styling: a skeleton placeholder style and a rounded button border, both
 * built from one corner radius.
 */
using Food.Resources.Theme;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Controls;
using JalbeRa.Helpers;

namespace Food.Resources.Valrolia.Theme;

public class AislesTheme : IAislesTheme
{
    /// <summary>
    /// The skeleton is 32 by 32 but reuses the 36 radius from AisleButtonBorderRadius, so
    /// placeholders and real aisle buttons keep the same corners.
    /// </summary>
    public Style AislesSkeletonStyle => new StyleBuilder<JalbeRa.Controls.SkeletonPlaceholder>
    {
        [View.HorizontalOptionsProperty] = LayoutOptions.Fill,
        [VisualElement.HeightRequestProperty] = 32,
        [VisualElement.WidthRequestProperty] = 32,
        [Border.StrokeShapeProperty] = new RoundRectangle
        {
            CornerRadius = new CornerRadius(AisleButtonBorderRadius)
        }
    };

    public double AisleButtonBorderRadius => 36;

    public RoundRectangle AisleButtonBorderRoundRectangle => new RoundRectangle
    {
        CornerRadius = new CornerRadius(AisleButtonBorderRadius)
    };
}
