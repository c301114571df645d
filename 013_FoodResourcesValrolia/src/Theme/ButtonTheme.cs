/*
 * Button corner settings: rounded corners on, radius 38, round action buttons 16.
 */
using Food.Resources.Theme;

namespace Food.Resources.Valrolia.Theme;

public class ButtonTheme : IButtonTheme
{
    public int CornerRadius => 38;

    public int RoundActionButtonCornerRadius => 16;

    public bool HasRoundedCorners => true;
}
