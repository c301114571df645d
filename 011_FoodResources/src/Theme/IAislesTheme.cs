/*
 * Supplies the aisles skeleton style and the aisle button's corner rounding values.
 */
namespace Food.Resources.Theme;
public interface IAislesTheme
{
    Style AislesSkeletonStyle { get; }
    double AisleButtonBorderRadius { get; }
    Microsoft.Maui.Controls.Shapes.RoundRectangle AisleButtonBorderRoundRectangle { get; }
}
