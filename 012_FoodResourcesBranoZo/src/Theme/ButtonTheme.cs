/*
 * Button corner values for this brand: a radius of 6, yet rounded corners are reported as off.
 */
using Food.Resources.Theme;

namespace Food.Resources.BranoZo.Theme;

public class ButtonTheme : IButtonTheme
{
    public int CornerRadius => 6;
    public int RoundActionButtonCornerRadius => 6;
    public bool HasRoundedCorners => false;
}
