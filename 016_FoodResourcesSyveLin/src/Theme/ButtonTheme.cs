/*
 * Supplies button shape values: 6 for both corner radii, with HasRoundedCorners set to false.
 */
using Food.Resources.Theme;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using JalbeRa;

namespace Food.Resources.SyveLin.Theme
{
    public class ButtonTheme : IButtonTheme
    {
        public int CornerRadius => 6;

        public int RoundActionButtonCornerRadius => 6;

        public bool HasRoundedCorners => false;
    }
}
