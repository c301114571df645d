/*
 * Supplies the per-control colours for this palette by mapping them onto base colours read through
 * the IColorPalette interface. The constructor sets the base red and success colours. Each other
 * member is an expression-bodied property that reads a base colour or a fixed value every time it
 * is read, so any later change to a base colour carries through.
 */
using Food.Resources.Palette;
using Microsoft.Maui.Graphics;

namespace Food.Resources.Valrolia.Palette
{
    public class ValroliaColorPalette : IColorPalette
    {
        public Color TrackChecked => ((IColorPalette)this).Success;

        public Color SwitchThumbCheckedAndroid => ((IColorPalette)this).Success;

        /// <summary>
        /// Sets the base colours that BottomMenuTextColor, TrackChecked and
        /// SwitchThumbCheckedAndroid read back.
        /// </summary>
        public ValroliaColorPalette()
        {
            ((IColorPalette)this).PrimaryRed = Color.FromArgb("#D81E05");

            ((IColorPalette)this).Success = Color.FromArgb("#34872C");
        }

        public string LoadingScreenImageSource => "valrolia_logo";

        public Color HeaderAislesBackground => ((IColorPalette)this).Background;

        public Color OffersViewBackgroundColor => ((IColorPalette)this).LightBackground;

        public Color OffersViewStatusBarColor => ((IColorPalette)this).White;

        public Color CartIndicatorBackgroundColor => ((IColorPalette)this).White;

        public Color CartIndicatorTextColor => ((IColorPalette)this).NavigationBarNavigationIcon;

        public Color CartIndicatorBadgeBackgroundColor => ((IColorPalette)this).NavigationBarNavigationIcon;

        public Color CartIndicatorBadgeTextColor => ((IColorPalette)this).White;

        public Color SearchBarHeaderBackgroundColor => ((IColorPalette)this).White;

        public Color SearchBarHeaderTextColor => ((IColorPalette)this).TopMenuText;

        public Color IncrementalInputBackgroudColor => ((IColorPalette)this).DisabledLight;

        public Color IncrementalInputBorderColor => Colors.Transparent;

        /// <summary>
        /// Uses the same hex as PrimaryRed but is parsed again on every read and does not follow
        /// later changes to PrimaryRed.
        /// </summary>
        public Color Red => Color.FromArgb("#D81E05");

        public Color BottomMenuTextColor => ((IColorPalette)this).PrimaryRed;
    }
}
