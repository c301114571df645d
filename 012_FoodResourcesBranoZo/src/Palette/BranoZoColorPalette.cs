using Food.Resources.Palette;
using Microsoft.Maui.Graphics;

namespace Food.Resources.BranoZo.Palette;

/// <summary>
/// Provides the color palette for the BranoZo theme.
/// </summary>
public class BranoZoColorPalette : IColorPalette
{
    /// <summary>
    /// Gets the primary purple color.
    /// </summary>
    public Color PrimaryPurple => Color.FromArgb("#801AB8");

    /// <summary>
    /// Gets the dark purple color.
    /// </summary>
    public Color PrimaryPurpleDark => Color.FromArgb("#661593");

    /// <summary>
    /// Gets the primary magenta color.
    /// </summary>
    public Color PrimaryMagenta => Color.FromArgb("#FF00CE");

    /// <summary>
    /// Gets the gray text color.
    /// </summary>
    public Color GrayText => Color.FromArgb("#646464");

    /// <summary>
    /// Gets the stroke color.
    /// </summary>
    public Color Stroke => Color.FromArgb("#E0E0E0");

    /// <summary>
    /// Gets the light stroke color.
    /// </summary>
    public Color LightStroke => Color.FromArgb("#E6E6E6");

    /// <summary>
    /// Gets the background color.
    /// </summary>
    public Color Background => Color.FromArgb("#EDEDED");

    /// <summary>
    /// Gets the light background color.
    /// </summary>
    public Color LightBackground => Color.FromArgb("#F8F8F8");

    /// <summary>
    /// Gets the white color.
    /// </summary>
    public Color White => Color.FromArgb("#FFFFFF");

    /// <summary>
    /// Gets the black color.
    /// </summary>
    public Color Black => Color.FromArgb("#000000");

    /// <summary>
    /// Gets the active light color.
    /// </summary>
    public Color ActiveLight => Color.FromArgb("#C1C1C1");

    /// <summary>
    /// Gets the primary red color.
    /// </summary>
    public Color PrimaryRed { get; } = Color.FromArgb("#01893E");

    /// <summary>
    /// Gets the primary charcoal color.
    /// </summary>
    public Color PrimaryCharcoal { get; } = Color.FromArgb("#333333");

    /// <summary>
    /// Gets the primary yellow color.
    /// </summary>
    public Color PrimaryYellow { get; } = Color.FromArgb("#FEDB00");

    /// <summary>
    /// Gets the background shade color.
    /// </summary>
    public Color BackgroundShade => PrimaryCharcoal.WithAlpha(0.4f);

    /// <summary>
    /// Gets the intense background shade color.
    /// </summary>
    public Color BackgroundShadeIntense => PrimaryCharcoal.WithAlpha(0.75f);

    /// <summary>
    /// Gets the action button gray color.
    /// </summary>
    public Color ActionButtonGray => Color.FromArgb("#6D6D6D");

    /// <summary>
    /// Gets the unavailable gray color.
    /// </summary>
    public Color UnavailableGray => Color.FromArgb("#9D8FA3");

    /// <summary>
    /// Gets the dark background color.
    /// </summary>
    public Color DarkBackground => Color.FromArgb("#BBB0BF");

    /// <summary>
    /// Gets the aisles color.
    /// </summary>
    public Color Aisles => Color.FromArgb("#1269A2");

    /// <summary>
    /// Gets the aisles dark blue color.
    /// </summary>
    public Color AislesDarkBlue => Color.FromArgb("#B7D2E3");

    /// <summary>
    /// Gets the aisles light blue color.
    /// </summary>
    public Color AislesLightBlue => Color.FromArgb("#E2EDF4");

    /// <summary>
    /// Gets the aisles dark green color.
    /// </summary>
    public Color AislesDarkGreen => Color.FromArgb("#D5EAB2");

    /// <summary>
    /// Gets the aisles light green color.
    /// </summary>
    public Color AislesLightGreen => Color.FromArgb("#EEF7E0");

    /// <summary>
    /// Gets the aisles dark orange color.
    /// </summary>
    public Color AislesDarkOrange => Color.FromArgb("#FBDCB1");

    /// <summary>
    /// Gets the aisles light orange color.
    /// </summary>
    public Color AislesLightOrange => Color.FromArgb("#FEF1E0");

    /// <summary>
    /// Gets the secondary green color.
    /// </summary>
    public Color SecondaryGreen => Color.FromArgb("#01893E");

    /// <summary>
    /// Gets the secondary green pressed color.
    /// </summary>
    public Color SecondaryGreenPressed => Color.FromArgb("#017033");

    /// <summary>
    /// Gets the secondary yellow color.
    /// </summary>
    public Color SecondaryYellow => Color.FromArgb("#FFF200");

    /// <summary>
    /// Gets the secondary blue color.
    /// </summary>
    public Color SecondaryBlue => Color.FromArgb("#A5D7EB");

    /// <summary>
    /// Gets the secondary pink color.
    /// </summary>
    public Color SecondaryPink => Color.FromArgb("#F7A1B7");

    /// <summary>
    /// Gets the enabled color.
    /// </summary>
    public Color Enabled => PrimaryCharcoal;

    /// <summary>
    /// Gets the pressed dark color.
    /// </summary>
    public Color PressedDark => Color.FromArgb("#AAAAAA");

    /// <summary>
    /// Gets the hover dark color.
    /// </summary>
    public Color HoverDark => Color.FromArgb("#D9D9D9");

    /// <summary>
    /// Gets the disabled dark color.
    /// </summary>
    public Color DisabledDark => Color.FromArgb("#A0A0A0");

    /// <summary>
    /// Gets the disabled light color.
    /// </summary>
    public Color DisabledLight => Color.FromArgb("#E3E3E3");

    /// <summary>
    /// Gets the focus color.
    /// </summary>
    public Color Focus => Color.FromArgb("#3387E6");

    /// <summary>
    /// Gets the pressed light color.
    /// </summary>
    public Color PressedLight => Color.FromArgb("#017033");

    /// <summary>
    /// Gets the hover light color.
    /// </summary>
    public Color HoverLight => Color.FromArgb("#01893E");

    /// <summary>
    /// Gets the button yellow color.
    /// </summary>
    public Color ButtonYellow => Color.FromArgb("#FFE706");

    /// <summary>
    /// Gets the button yellow hover color.
    /// </summary>
    public Color ButtonYellowHover => Color.FromArgb("#F0CF00");

    /// <summary>
    /// Gets the button yellow pressed color.
    /// </summary>
    public Color ButtonYellowPressed => Color.FromArgb("#E3C500");

    /// <summary>
    /// Gets the button green color.
    /// </summary>
    public Color ButtonGreen => Color.FromArgb("#01893E");

    /// <summary>
    /// Gets the button contained light background pressed color.
    /// </summary>
    public Color ButtonContainedLightBackgroundPressed => (this as IColorPalette).SecondaryGreenPressed;

    /// <summary>
    /// Gets the success color.
    /// </summary>
    public Color Success => Color.FromArgb("#01893E");

    /// <summary>
    /// Gets the error color.
    /// </summary>
    public Color Error => Color.FromArgb("#8E2100");

    /// <summary>
    /// Gets the warning color.
    /// </summary>
    public Color Warning => Color.FromArgb("#FAC365");

    /// <summary>
    /// Gets the button coupon light background color.
    /// </summary>
    public Color ButtonCouponLightBackground => (this as IColorPalette).ButtonYellow;

    /// <summary>
    /// Gets the button coupon light background hover color.
    /// </summary>
    public Color ButtonCouponLightBackgroundHover => (this as IColorPalette).ButtonYellowHover;

    /// <summary>
    /// Gets the button coupon light background pressed color.
    /// </summary>
    public Color ButtonCouponLightBackgroundPressed => (this as IColorPalette).ButtonYellowPressed;

    /// <summary>
    /// Gets the button coupon light foreground color.
    /// </summary>
    public Color ButtonCouponLightForeground => (this as IColorPalette).PrimaryCharcoal;

    /// <summary>
    /// Gets the button coupon light foreground pressed color.
    /// </summary>
    public Color ButtonCouponLightForegroundPressed => (this as IColorPalette).ButtonContainedDarkForeground;

    /// <summary>
    /// Gets the button coupon dark background color.
    /// </summary>
    public Color ButtonCouponDarkBackground => (this as IColorPalette).ButtonYellow;

    /// <summary>
    /// Gets the button coupon dark background hover color.
    /// </summary>
    public Color ButtonCouponDarkBackgroundHover => (this as IColorPalette).ButtonYellowHover;

    /// <summary>
    /// Gets the button coupon dark background pressed color.
    /// </summary>
    public Color ButtonCouponDarkBackgroundPressed => (this as IColorPalette).ButtonYellowPressed;

    /// <summary>
    /// Gets the button coupon dark foreground color.
    /// </summary>
    public Color ButtonCouponDarkForeground => (this as IColorPalette).ButtonContainedDarkForeground;

    /// <summary>
    /// Gets the button coupon dark foreground pressed color.
    /// </summary>
    public Color ButtonCouponDarkForegroundPressed => (this as IColorPalette).ButtonContainedDarkForeground;

    /// <summary>
    /// Gets the track checked color.
    /// </summary>
    public Color TrackChecked => (this as IColorPalette).SecondaryGreen;

    /// <summary>
    /// Gets the switch thumb checked Android color.
    /// </summary>
    public Color SwitchThumbCheckedAndroid => (this as IColorPalette).SecondaryGreen;

    /// <summary>
    /// Gets the switch on color.
    /// </summary>
    public Color SwitchOnColor => (this as IColorPalette).SecondaryGreen;

    /// <summary>
    /// Gets the loading screen image source.
    /// </summary>
    public string LoadingScreenImageSource => "logo_branozo";

    /// <summary>
    /// Gets the header aisles background color.
    /// </summary>
    public Color HeaderAislesBackground => (this as IColorPalette).White;

    /// <summary>
    /// Gets the offers view background color.
    /// </summary>
    public Color OffersViewBackgroundColor => (this as IColorPalette).White;

    /// <summary>
    /// Gets the offers view status bar color.
    /// </summary>
    public Color OffersViewStatusBarColor => (this as IColorPalette).White;

    /// <summary>
    /// Gets the cart indicator background color.
    /// </summary>
    public Color CartIndicatorBackgroundColor => Colors.Transparent;

    /// <summary>
    /// Gets the cart indicator text color.
    /// </summary>
    public Color CartIndicatorTextColor => (this as IColorPalette).White;

    /// <summary>
    /// Gets the cart indicator badge background color.
    /// </summary>
    public Color CartIndicatorBadgeBackgroundColor => (this as IColorPalette).ButtonYellow;

    /// <summary>
    /// Gets the cart indicator badge text color.
    /// </summary>
    public Color CartIndicatorBadgeTextColor => (this as IColorPalette).Black;

    /// <summary>
    /// Gets the search bar header background color.
    /// </summary>
    public Color SearchBarHeaderBackgroundColor => (this as IColorPalette).PrimaryRed;

    /// <summary>
    /// Gets the search bar header text color.
    /// </summary>
    public Color SearchBarHeaderTextColor => (this as IColorPalette).White;

    /// <summary>
    /// Gets the incremental input background color.
    /// </summary>
    public Color IncrementalInputBackgroudColor => (this as IColorPalette).White;

    /// <summary>
    /// Gets the incremental input border color.
    /// </summary>
    public Color IncrementalInputBorderColor => (this as IColorPalette).Stroke;

    /// <summary>
    /// Gets the button contained dark background pressed color.
    /// </summary>
    public Color ButtonContainedDarkBackgroundPressed => ButtonYellowPressed;

    /// <summary>
    /// Gets the button contained dark highlight color.
    /// </summary>
    public Color ButtonContainedDarkHighlight => Colors.Transparent;

    /// <summary>
    /// Gets the button contained dark background disabled color.
    /// </summary>
    public Color ButtonContainedDarkBackgroundDisabled => DisabledLight;

    /// <summary>
    /// Gets the button contained dark foreground color.
    /// </summary>
    public Color ButtonContainedDarkForeground => PrimaryCharcoal;

    /// <summary>
    /// Gets the button contained dark foreground pressed color.
    /// </summary>
    public Color ButtonContainedDarkForegroundPressed => PrimaryCharcoal;

    /// <summary>
    /// Gets the button contained dark foreground disabled color.
    /// </summary>
    public Color ButtonContainedDarkForegroundDisabled => Color.FromArgb("#949494");

    /// <summary>
    /// Gets the button contained dark shadow color.
    /// </summary>
    public Color ButtonContainedDarkShadow => Colors.Transparent;

    /// <summary>
    /// Gets the red color.
    /// </summary>
    public Color Red => Color.FromArgb("#D82318");
}
