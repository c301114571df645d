/*
 * Supplies the SyveLin colors by mapping role-specific colors, such as coupon buttons, cart badges
 * and the search header, onto shared base colors read through the IColorPalette interface. Only
 * PrimaryRed and Success hold stored values, set once in the constructor. Every other property is
 * recomputed on each read, so it always follows what the interface returns.
 */
using Food.Resources.Palette;
using Microsoft.Maui.Graphics;

namespace Food.Resources.SyveLin.Palette
{
    public class SyveLinColorPalette : IColorPalette
    {
        /// <summary>
        /// The cast is needed because ButtonGreen and the other base colors are not declared on
        /// this class, so they resolve to interface default members, which are reachable only
        /// through the interface type.
        /// </summary>
        public Color HoverDark => ((IColorPalette)this).ButtonGreen;
        public Color ButtonContainedLightBackgroundPressed => ((IColorPalette)this).SecondaryGreenPressed;
        public Color ButtonCouponLightBackground => ((IColorPalette)this).ButtonYellow;
        public Color ButtonCouponLightBackgroundHover => ((IColorPalette)this).ButtonYellowHover;
        public Color ButtonCouponLightBackgroundPressed => ((IColorPalette)this).ButtonYellowPressed;
        public Color ButtonCouponLightForeground => ((IColorPalette)this).PrimaryCharcoal;
        public Color ButtonCouponLightForegroundPressed => ((IColorPalette)this).ButtonContainedDarkForeground;

        /// <summary>
        /// Dark coupon buttons reuse the light yellow backgrounds. Only the foregrounds differ, and
        /// here the pressed and unpressed foregrounds match.
        /// </summary>
        public Color ButtonCouponDarkBackground => ((IColorPalette)this).ButtonYellow;
        public Color ButtonCouponDarkBackgroundHover => ((IColorPalette)this).ButtonYellowHover;
        public Color ButtonCouponDarkBackgroundPressed => ((IColorPalette)this).ButtonYellowPressed;
        public Color ButtonCouponDarkForeground => ((IColorPalette)this).ButtonContainedDarkForeground;
        public Color ButtonCouponDarkForegroundPressed => ((IColorPalette)this).ButtonContainedDarkForeground;

        public Color TrackChecked => ((IColorPalette)this).SecondaryGreen;
        public Color SwitchThumbCheckedAndroid => ((IColorPalette)this).SecondaryGreen;
        public string LoadingScreenImageSource => "valrolia_logo";

        public Color HeaderAislesBackground => ((IColorPalette)this).White;

        public Color OffersViewBackgroundColor => ((IColorPalette)this).White;

        public Color OffersViewStatusBarColor => ((IColorPalette)this).White;

        /// <summary>
        /// Transparent comes from the Maui Graphics Colors class rather than the palette, so
        /// content behind the indicator shows through.
        /// </summary>
        public Color CartIndicatorBackgroundColor => Colors.Transparent;

        public Color CartIndicatorTextColor => ((IColorPalette)this).White;

        public Color CartIndicatorBadgeBackgroundColor => ((IColorPalette)this).ButtonYellow;

        public Color CartIndicatorBadgeTextColor => ((IColorPalette)this).Black;

        public Color SearchBarHeaderBackgroundColor => ((IColorPalette)this).PrimaryRed;

        public Color SearchBarHeaderTextColor => ((IColorPalette)this).White;

        public Color IncrementalInputBackgroudColor => ((IColorPalette)this).White;

        public Color IncrementalInputBorderColor => ((IColorPalette)this).Stroke;

        /// <summary>
        /// Red has the same RGB as PrimaryRed, but it builds a new Color on every read.
        /// </summary>
        public Color Red => Color.FromRgb(216, 35, 24);

        public Color SwitchOnColor
            => ((IColorPalette)this).SecondaryGreen;

        public SyveLinColorPalette()
        {
            PrimaryRed = Color.FromRgb(216, 35, 24);
            Success = Color.FromRgb(1, 137, 62);
        }

        /// <summary>
        /// Because PrimaryRed is declared here, it implements the interface member, so casts that
        /// read PrimaryRed, as the search header does, get the constructor value.
        /// </summary>
        public Color PrimaryRed { get; }

        public Color Success { get; }

    }
}
