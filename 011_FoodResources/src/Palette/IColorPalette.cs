/*
 * Defines the app's named color set as an interface whose members mostly have default bodies. An
 * implementing palette must supply the getters that have no body, such as PrimaryRed, Success,
 * Red, LoadingScreenImageSource and the cart, offers, header and incremental-input colors, and it
 * may override any default. Each default either parses a hex literal through Color.FromArgb or
 * reads another member of the interface. In that way base tokens (PrimaryCharcoal, White, Error,
 * DisabledDark, DisabledLight) feed state tokens such as Enabled, which in turn feed component
 * tokens for inputs, buttons, switches and menus. Those reads dispatch through the interface, so
 * an override of a base token carries down to every default that refers to it. The defaults store
 * nothing and are computed again on each read.
 */
using JalbeRa.Enums;

namespace Food.Resources.Palette;

/// <summary>
/// Default members can be reached only through an IColorPalette reference. Code that holds the
/// concrete palette type sees a default only if the class declares that member itself, so consumers
/// should take the interface type.
/// </summary>
public interface IColorPalette
{
    #region New V3

    // Primary Colors
    Color PrimaryRed { get; }
    /// <summary>
    /// PrimaryCharcoal is the most widely read base token. Enabled, the navigation bar icons, items
    /// and foreground, top menu text, filled input text, outlined and contained-dark button
    /// foregrounds, the toolbar foreground and the search bar icons and text all read it, directly
    /// or through Enabled. An implementation that overrides it recolors all of these at once, along
    /// with BackgroundShade and BackgroundShadeIntense.
    /// </summary>
    Color PrimaryCharcoal => Color.FromArgb("#333333");
    /// <summary>
    /// PrimaryYellow and ButtonYellow hold the same hex as two separate literals, so an override of
    /// one leaves the other unchanged.
    /// </summary>
    Color PrimaryYellow => Color.FromArgb("#FEDB00");
    Color PrimaryPurple => Color.FromArgb("#801AB8");
    Color PrimaryPurpleDark => Color.FromArgb("#661593");
    Color PrimaryMagenta => Color.FromArgb("#FF00CE");

    //TEXT COLORS
    Color GrayText => Color.FromArgb("#646464");

    // BORDER
    Color Stroke => Color.FromArgb("#E0E0E0");
    /// <summary>
    /// Stroke feeds the outlined input borders, the search bar borders and the radio button
    /// outlines. LightStroke is not read by any other member of this interface.
    /// </summary>
    Color LightStroke => Color.FromArgb("#E6E6E6");

    // BACKGROUND COLORS
    Color Background => Color.FromArgb("#EDEDED");
    Color LightBackground => Color.FromArgb("#F8F8F8");
    /// <summary>
    /// White is read by the status bar, navigation bar background, system navigation bar and
    /// loading indicator. It also feeds the outlined input backgrounds, the dark contained button
    /// background, the dark outlined, text and link foregrounds, the search bar backgrounds and
    /// several radio fills, so an override reaches all of them.
    /// </summary>
    Color White => Color.FromArgb("#FFFFFF");
    Color Black => Color.FromArgb("#000000");
    Color ActiveLight => Color.FromArgb("#C1C1C1");
    /// <summary>
    /// WithAlpha replaces only the alpha of PrimaryCharcoal. The literal has no alpha digits, so
    /// FromArgb yields an opaque color, and 0.4f on the 0 to 1 scale leaves it 40% opaque, against
    /// 0.75f for the intense variant. Both shades follow any override of PrimaryCharcoal.
    /// </summary>
    Color BackgroundShade => PrimaryCharcoal.WithAlpha(0.4f);
    Color BackgroundShadeIntense => PrimaryCharcoal.WithAlpha(0.75f);
    
    /// <summary>
    /// ActionButtonGray is read by SwitchThumbDefaultAndroid, so changing it also changes the
    /// default Android switch thumb.
    /// </summary>
    Color ActionButtonGray => Color.FromArgb("#6D6D6D");
    Color UnavailableGray => Color.FromArgb("#9D8FA3");
    Color DarkBackground => Color.FromArgb("#BBB0BF");
    
    //AISLES
    Color Aisles => Color.FromArgb("#1269A2");
    Color AislesDarkBlue => Color.FromArgb("#B7D2E3");
    Color AislesLightBlue => Color.FromArgb("#E2EDF4");
    Color AislesDarkGreen => Color.FromArgb("#D5EAB2");
    Color AislesLightGreen => Color.FromArgb("#EEF7E0");
    Color AislesDarkOrange => Color.FromArgb("#FBDCB1");
    Color AislesLightOrange => Color.FromArgb("#FEF1E0");
    
    // Secondary Colors
    Color SecondaryGreen => Color.FromArgb("#01893E");
    /// <summary>
    /// Only ButtonGreen is derived from SecondaryGreen. SecondaryGreenPressed is an independent
    /// literal and does not follow an override of SecondaryGreen.
    /// </summary>
    Color SecondaryGreenPressed => Color.FromArgb("#017033");
    Color SecondaryYellow => Color.FromArgb("#FFF200");
    Color SecondaryBlue => Color.FromArgb("#A5D7EB");
    Color SecondaryPink => Color.FromArgb("#F7A1B7");

    // States
    Color Enabled => PrimaryCharcoal;
    /// <summary>
    /// PressedDark is read by the hover borders of outlined inputs, the focused search bar border,
    /// the dark outlined button's pressed background, the pressed text and link foregrounds, and
    /// the slider, checkbox and radio selected or focused states.
    /// </summary>
    Color PressedDark => Color.FromArgb("#5A5A5A");
    Color HoverDark => Color.FromArgb("#737373");
    /// <summary>
    /// DisabledDark is the shared disabled foreground for navigation bar items, top and bottom menu
    /// text, input text and placeholders, button foregrounds, search bar icons and text, and switch
    /// thumbs.
    /// </summary>
    Color DisabledDark => Color.FromArgb("#A0A0A0");
    Color DisabledLight => Color.FromArgb("#E3E3E3");
    /// <summary>
    /// Among the defaults, only CustomRadioButtonOutlineFocused reads Focus.
    /// SpecialRadioButtonOutlineFocused uses PressedDark instead.
    /// </summary>
    Color Focus => Color.FromArgb("#3387E6");
    Color PressedLight => Color.FromArgb("#AAAAAA");
    Color HoverLight => Color.FromArgb("#D9D9D9");

    // Buttons
    Color ButtonYellow => Color.FromArgb("#FEDB00");
    /// <summary>
    /// The ButtonYellow family consists of plain literals. None of its members derive from
    /// PrimaryYellow or from each other, so each state has to be changed separately.
    /// </summary>
    Color ButtonYellowHover => Color.FromArgb("#F0CF00");
    Color ButtonYellowPressed => Color.FromArgb("#E3C500");
    Color ButtonGreen => SecondaryGreen;

    // Status
    Color Success { get; }
    /// <summary>
    /// Same hex as SansDortevikClippedCouponColor, but the two are separate members. Changing one does
    /// not change the other.
    /// </summary>
    Color Error => Color.FromArgb("#8E2100");
    /// <summary>
    /// Error is read by every input error border, by both radio buttons' error text and by
    /// CheckBoxButtonError. Overriding it recolors all of these together.
    /// </summary>
    Color Warning => Color.FromArgb("#FAC365");

    // Aisles Color Variants
    Color MyTastes => Color.FromArgb("#F18E00");
    Color MyTastesDark => Color.FromArgb("#B35F00");
    Color MyRewards => Color.FromArgb("#77B800");
    Color MyRewardsDark => Color.FromArgb("#6AA201");

    // Aisles Colors
    Color Aisle_Blue => Color.FromArgb("#1269A2");
    /// <summary>
    /// Aisle_Green and Aisle_Orange alias MyRewards and MyTastes and follow overrides of those.
    /// Aisle_Blue has its own literal equal to the one in Aisles and follows neither.
    /// </summary>
    Color Aisle_Green => MyRewards;
    Color Aisle_Orange => MyTastes;

    // AIR-MILES
    Color AirMiles => Color.FromArgb("#3A92E9");
    Color AirMilesPasseport => Color.FromArgb("#135582");
    Color AirMilesFiddlehead => Color.FromArgb("#0F5D58");
    Color AirMilesPlum => Color.FromArgb("#592340");

    // [Other Colors]
    Color ThunderBucks => Color.FromArgb("#A74A34");
    Color ThunderBucksYellow => Color.FromArgb("#D4B967");
    Color SansDortevikClippedCouponColor => Color.FromArgb("#8E2100");

    //FRESH TO GO
    Color FreshToGoGray => Color.FromArgb("#413F3B");
    Color FreshToGoGreen => Color.FromArgb("#8ABD24");

    // "Manger mieux, prendre soin"
    Color MHMCQuebec => Color.FromArgb("#80BA27");
    Color MHMCOntario => Color.FromArgb("#71CC98");

    /// <summary>
    /// Style of text and icons in the status bar
    /// </summary>
    StatusBarTextStyleEnum StatusBarTextStyle => StatusBarTextStyleEnum.Light;
    /// <summary>
    /// Icons and navigation items in the navigation bar
    /// </summary>
    Color NavigationBarNavigationIcon => PrimaryCharcoal;
    /// <summary>
    /// Enabled items in the toolbar
    /// </summary>
    Color NavigationBarEnabledToolbarItem => PrimaryCharcoal;
    /// <summary>
    /// Disabled items in the toolbar
    /// </summary>
    Color NavigationBarDisabledToolbarItem => DisabledDark;
    /// <summary>
    /// Background color of the status bar
    /// </summary>
    Color StatusBar => White;
    /// <summary>
    /// nav bar background color
    /// </summary>
    Color NavigationBarBackground => White;
    /// <summary>
    /// Foreground of elements native to the platform (back button etc)
    /// </summary>
    Color NavigationBarForeground => PrimaryCharcoal;
    /// <summary>
    /// !! NOT ANDROID SPECIFIC, FUNCTIONAL ELEMENT ON ANDROID ONLY!!
    /// Color style of the Android System Navigation bar
    /// </summary>
    Color SystemNavigationBar => White;

    #endregion
    #region New V4

    #region Loading Screen

    /// <summary>
    /// This is the only string member. It has no default body, so every implementing palette must
    /// supply it.
    /// </summary>
    string LoadingScreenImageSource { get; }

    Color LoadingScreenActivityIndicator => White;
    /// <summary>
    /// Both gradient ends read PrimaryRed, so by default the gradient is a single flat color unless
    /// an implementation overrides one end.
    /// </summary>
    Color LoadingScreenGradientStart => PrimaryRed;
    Color LoadingScreenGradientEnd => PrimaryRed;

    #endregion

    #region TopMenu

    Color TopMenuText => PrimaryCharcoal;
    /// <summary>
    /// Pressed top menu text falls back to GrayText, and disabled text falls back to DisabledDark.
    /// </summary>
    Color TopMenuTextPressed => GrayText;
    Color TopMenuTextDisabled => DisabledDark;

    #endregion

    #region BottomMenu
    Color BottomMenuText => GrayText;
    /// <summary>
    /// Normal and pressed bottom menu text both resolve to GrayText, so pressing shows no text
    /// change unless overridden. The selected text and icons follow whatever PrimaryRed the
    /// implementation supplies.
    /// </summary>
    Color BottomMenuTextPressed => GrayText;
    Color BottomMenuTextSelected => PrimaryRed;
    Color BottomMenuTextDisabled => DisabledDark;

    Color BottomMenuIconSelected => PrimaryRed;
    Color BottomMenuIconPressed => PrimaryRed;

    #endregion

    #region Inputs

    #region Outlined
    #region Normal
    /// <summary>
    /// The outlined error set differs from the normal set only in its borders, which use Error, and
    /// its text, which uses PrimaryCharcoal where the normal text uses GrayText. Backgrounds stay
    /// White in both.
    /// </summary>
    Color InputOutlinedBackground => White;
    Color InputOutlinedBackgroundFocused => White;
    Color InputOutlinedBackgroundDisabled => DisabledLight;
    Color InputOutlinedBorder => Stroke;
    Color InputOutlinedBorderDisabled => Stroke;
    /// <summary>
    /// Hover and hover-while-focused share PressedDark, so the border gives no separate cue for
    /// focus.
    /// </summary>
    Color InputOutlinedBorderHoverFocused => PressedDark;
    Color InputOutlinedBorderHover => PressedDark;
    Color InputOutlinedPlaceholder => GrayText;
    Color InputOutlinedPlaceholderDisabled => DisabledDark;
    Color InputOutlinedText => GrayText;
    Color InputOutlinedTextDisabled => DisabledDark;
    #endregion
    #region Error
    Color InputOutlinedBackgroundError => White;
    Color InputOutlinedBackgroundFocusedError => White;
    Color InputOutlinedBorderError => Error;
    Color InputOutlinedBorderHoverError => Error;
    Color InputOutlinedBorderHoverFocusedError => Error;
    Color InputOutlinedPlaceholderError => GrayText;
    Color InputOutlinedTextError => PrimaryCharcoal;
    #endregion
    #endregion

    #region Filled
    #region Normal
    /// <summary>
    /// A filled input's background is DisabledLight whether it is normal, focused or disabled.
    /// Enabled and disabled fields therefore differ only in their placeholder and text colors.
    /// </summary>
    Color InputFilledBackground => DisabledLight;
    Color InputFilledBackgroundFocused => DisabledLight;
    Color InputFilledBackgroundDisabled => DisabledLight;
    /// <summary>
    /// Filled borders are Colors.Transparent until hover or focus, when they turn GrayText.
    /// </summary>
    Color InputFilledBorder => Microsoft.Maui.Graphics.Colors.Transparent;
    Color InputFilledBorderDisabled => Microsoft.Maui.Graphics.Colors.Transparent;
    Color InputFilledBorderHoverFocused => GrayText;
    Color InputFilledBorderHover => GrayText;
    Color InputFilledPlaceholder => GrayText;
    Color InputFilledPlaceholderDisabled => DisabledDark;
    Color InputFilledText => PrimaryCharcoal;
    Color InputFilledTextDisabled => DisabledDark;
    #endregion
    #region Error
    Color InputFilledBackgroundError => DisabledLight;
    Color InputFilledBackgroundFocusedError => DisabledLight;
    /// <summary>
    /// In the error set the border is Error in every state, so the transparent normal border is
    /// replaced as soon as the input is in error.
    /// </summary>
    Color InputFilledBorderError => Error;
    Color InputFilledBorderHoverError => Error;
    Color InputFilledBorderHoverFocusedError => Error;
    Color InputFilledPlaceholderError => GrayText;
    Color InputFilledTextError => PrimaryCharcoal;
    #endregion
    #endregion
    #endregion

    #region Buttons

    #region Contained

    #region Contained Light

    /// <summary>
    /// The light contained background resolves through two steps, ButtonContainedLightBackground to
    /// Enabled to PrimaryCharcoal. An override at either of those steps changes it.
    /// </summary>
    Color ButtonContainedLightBackground => Enabled;
    Color ButtonContainedLightBackgroundPressed => PressedDark;
    Color ButtonContainedLightHighlight => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonContainedLightBackgroundDisabled => DisabledLight;
    Color ButtonContainedLightForeground => White;
    Color ButtonContainedLightForegroundPressed => White;
    Color ButtonContainedLightForegroundDisabled => DisabledDark;
    Color ButtonContainedLightShadow => Microsoft.Maui.Graphics.Colors.Transparent;

    #endregion

    #region Contained Dark

    Color ButtonContainedDarkBackground => White;
    Color ButtonContainedDarkBackgroundPressed => PressedLight;
    Color ButtonContainedDarkHighlight => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonContainedDarkBackgroundDisabled => DisabledLight;
    Color ButtonContainedDarkForeground => PrimaryCharcoal;
    Color ButtonContainedDarkForegroundPressed => PrimaryCharcoal;
    /// <summary>
    /// The dark disabled foreground is its own literal rather than DisabledDark, so it ignores
    /// overrides of DisabledDark.
    /// </summary>
    Color ButtonContainedDarkForegroundDisabled => Color.FromArgb("#949494");
    Color ButtonContainedDarkShadow => Microsoft.Maui.Graphics.Colors.Transparent;

    #endregion

    #endregion

    #region Coupon

    #region Coupon Light

    /// <summary>
    /// Each light coupon member returns its contained-light counterpart. For example,
    /// ButtonCouponLightBackground goes through ButtonContainedLightBackground and Enabled to
    /// PrimaryCharcoal. Overriding a coupon member breaks the link for that member only.
    /// </summary>
    Color ButtonCouponLightBackground => ButtonContainedLightBackground;
    Color ButtonCouponLightBackgroundPressed => ButtonContainedLightBackgroundPressed;
    Color ButtonCouponLightHighlight => ButtonContainedLightHighlight;
    Color ButtonCouponLightBackgroundDisabled => ButtonContainedLightBackgroundDisabled;
    Color ButtonCouponLightForeground => ButtonContainedLightForeground;
    Color ButtonCouponLightForegroundPressed => ButtonContainedLightForegroundPressed;
    Color ButtonCouponLightForegroundDisabled => ButtonContainedLightForegroundDisabled;
    Color ButtonCouponLightShadow => ButtonContainedLightShadow;

    #endregion

    #region Coupon Dark

    /// <summary>
    /// The dark coupon members mirror the dark contained members in the same one-to-one way, so by
    /// default restyling contained dark buttons also restyles coupon dark buttons.
    /// </summary>
    Color ButtonCouponDarkBackground => ButtonContainedDarkBackground;
    Color ButtonCouponDarkBackgroundPressed => ButtonContainedDarkBackgroundPressed;
    Color ButtonCouponDarkHighlight => ButtonContainedDarkHighlight;
    Color ButtonCouponDarkBackgroundDisabled => ButtonContainedDarkBackgroundDisabled;
    Color ButtonCouponDarkForeground => ButtonContainedDarkForeground;
    Color ButtonCouponDarkForegroundPressed => ButtonContainedDarkForegroundPressed;
    Color ButtonCouponDarkForegroundDisabled => ButtonContainedDarkForegroundDisabled;
    Color ButtonCouponDarkShadow => ButtonContainedDarkShadow;

    #endregion

    #endregion

    #region Outlined

    #region Outlined Light

    /// <summary>
    /// The light outlined button has a transparent background and fills only when pressed, with
    /// PressedLight. Its border and foreground stay PrimaryCharcoal when pressed and switch to the
    /// disabled tokens when disabled.
    /// </summary>
    Color ButtonOutlinedLightBackground => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonOutlinedLightBackgroundDisabled => DisabledLight;
    Color ButtonOutlinedLightBackgroundPressed => PressedLight;
    Color ButtonOutlinedLightHighlight => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonOutlinedLightForeground => PrimaryCharcoal;
    Color ButtonOutlinedLightForegroundPressed => PrimaryCharcoal;
    Color ButtonOutlinedLightForegroundDisabled => DisabledDark;
    Color ButtonOutlinedLightBorder => PrimaryCharcoal;
    Color ButtonOutlinedLightBorderPressed => PrimaryCharcoal;
    Color ButtonOutlinedLightBorderDisabled => DisabledLight;
    Color ButtonOutlinedLightShadow => Microsoft.Maui.Graphics.Colors.Transparent;

    #endregion

    #region Outlined Dark

    /// <summary>
    /// The dark outlined button mirrors the light one with White border and foreground, and its
    /// pressed fill is PressedDark instead of PressedLight.
    /// </summary>
    Color ButtonOutlinedDarkBackground => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonOutlinedDarkBackgroundDisabled => DisabledLight;
    Color ButtonOutlinedDarkBackgroundPressed => PressedDark;
    Color ButtonOutlinedDarkHighlight => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonOutlinedDarkForeground => White;
    Color ButtonOutlinedDarkForegroundPressed => White;
    Color ButtonOutlinedDarkForegroundDisabled => DisabledDark;
    Color ButtonOutlinedDarkBorder => White;
    Color ButtonOutlinedDarkBorderPressed => White;
    Color ButtonOutlinedDarkBorderDisabled => DisabledLight;
    Color ButtonOutlinedDarkShadow => Microsoft.Maui.Graphics.Colors.Transparent;

    #endregion

    #endregion

    #region Text

    #region Text Light

    /// <summary>
    /// Text buttons keep background, shadow and highlight transparent in every state, so only the
    /// foreground and image colors signal a state change.
    /// </summary>
    Color ButtonTextLightBackgroundPressed => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonTextLightBackground => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonTextLightBackgroundDisabled => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonTextLightShadow => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonTextLightHighlight => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonTextLightForeground => GrayText;
    Color ButtonTextLightForegroundDisabled => DisabledDark;
    Color ButtonTextLightForegroundPressed => PressedDark;
    Color ButtonTextLightImage => GrayText;
    /// <summary>
    /// In the light variant the disabled image stays GrayText while the disabled foreground turns
    /// DisabledDark, so the icon does not dim along with the label.
    /// </summary>
    Color ButtonTextLightImageDisabled => GrayText;
    Color ButtonTextLightImagePressed => PressedDark;

    #endregion

    #region Text Dark

    Color ButtonTextDarkBackgroundPressed => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonTextDarkBackground => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonTextDarkBackgroundDisabled => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonTextDarkShadow => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonTextDarkHighlight => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonTextDarkForeground => White;
    Color ButtonTextDarkForegroundDisabled => DisabledDark;
    Color ButtonTextDarkForegroundPressed => White;
    Color ButtonTextDarkImage => White;
    /// <summary>
    /// The dark variant does dim its image when disabled, using DisabledDark, which matches its
    /// disabled foreground.
    /// </summary>
    Color ButtonTextDarkImageDisabled => DisabledDark;
    Color ButtonTextDarkImagePressed => White;

    #endregion

    #endregion

    #region Link

    #region Link Light

    Color ButtonLinkLightForeground => Enabled;
    Color ButtonLinkLightForegroundDisabled => DisabledDark;
    Color ButtonLinkLightForegroundPressed => PressedDark;
    /// <summary>
    /// The link image reads ButtonLinkLightForeground, so it follows an override of the foreground,
    /// which itself reads Enabled. The disabled and pressed images read the base tokens directly.
    /// </summary>
    Color ButtonLinkLightImage => ButtonLinkLightForeground;
    Color ButtonLinkLightImageDisabled => DisabledDark;
    Color ButtonLinkLightImagePressed => PressedDark;

    #endregion

    #region Link Dark

    Color ButtonLinkDarkForeground => White;
    /// <summary>
    /// Dark links use DisabledLight and PressedLight, where light links use DisabledDark and
    /// PressedDark.
    /// </summary>
    Color ButtonLinkDarkForegroundDisabled => DisabledLight;
    Color ButtonLinkDarkForegroundPressed => PressedLight;
    Color ButtonLinkDarkImage => ButtonLinkDarkForeground;
    Color ButtonLinkDarkImageDisabled => DisabledLight;
    Color ButtonLinkDarkImagePressed => PressedLight;

    #endregion

    #endregion

    #region Toolbar

    /// <summary>
    /// Unlike the other button groups, toolbar tokens carry a Color suffix. All of their
    /// background, shadow and highlight values are transparent.
    /// </summary>
    Color ButtonToolbarBackgroundPressedColor => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonToolbarBackgroundColor => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonToolbarBackgroundDisabledColor => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonToolbarShadowColor => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonToolbarHighlightColor => Microsoft.Maui.Graphics.Colors.Transparent;
    Color ButtonToolbarForegroundColor => PrimaryCharcoal;
    Color ButtonToolbarForegroundDisabledColor => DisabledDark;
    Color ButtonToolbarForegroundPressedColor => PressedDark;

    #endregion

    #endregion

    #region Special Buttons

    #region Custom Radio Buttons

    /// <summary>
    /// The custom radio outline moves from Stroke to Focus when focused and to PressedDark when
    /// checked. Its checkmark is Enabled, turning White when focused or disabled.
    /// </summary>
    Color CustomRadioButtonOutline => Stroke;
    Color CustomRadioButtonOutlineFocused => Focus;
    Color CustomRadioButtonOutlineChecked => PressedDark;
    Color CustomRadioButtonOutlineDisabled => DisabledLight;
    Color CustomRadioButtonCheckmark => Enabled;
    Color CustomRadioButtonCheckmarkFocused => White;
    Color CustomRadioButtonCheckmarkDisabled => White;
    Color CustomRadioButtonCheckedFill => White;
    Color CustomRadioButtonUncheckedFill => Microsoft.Maui.Graphics.Colors.Transparent;
    Color CustomRadioButtonText => PrimaryCharcoal;
    Color CustomRadioButtonTextDisabled => DisabledDark;
    Color CustomRadioButtonTextError => Error;

    #endregion

    #region Special Radio Buttons

    Color SpecialRadioButtonBackground => Microsoft.Maui.Graphics.Colors.Transparent;
    Color SpecialRadioButtonOutline => Stroke;
    Color SpecialRadioButtonOutlineFocused => PressedDark;
    Color SpecialRadioButtonOutlineChecked => Enabled;
    /// <summary>
    /// The special radio button's disabled outline is a literal of its own rather than
    /// DisabledLight.
    /// </summary>
    Color SpecialRadioButtonOutlineDisabled => Color.FromArgb("#EEEEEE");
    Color SpecialRadioButtonCheckmark => Enabled;
    Color SpecialRadioButtonCheckmarkFocused => White;
    Color SpecialRadioButtonCheckmarkDisabled => White;
    Color SpecialRadioButtonCheckedFill => White;
    /// <summary>
    /// Disabled fills are DisabledLight for both the checked and unchecked states. Enabled fills
    /// are White when checked and transparent when unchecked.
    /// </summary>
    Color SpecialRadioButtonCheckedDisabledFill => DisabledLight;
    Color SpecialRadioButtonUncheckedFill => Microsoft.Maui.Graphics.Colors.Transparent;
    Color SpecialRadioButtonUncheckedDisabledFill => DisabledLight;
    Color SpecialRadioButtonText => GrayText;
    Color SpecialRadioButtonTextDisabled => DisabledDark;
    Color SpecialRadioButtonTextError => Error;

    #endregion

    #region Slider

    Color SliderBackground => Microsoft.Maui.Graphics.Colors.Transparent;
    /// <summary>
    /// Slider and ThumbDefault read Enabled, and their selected states read PressedDark. The track
    /// background uses HoverDark, which is read nowhere else.
    /// </summary>
    Color Slider => Enabled;
    Color SliderDisabled => DisabledLight;
    Color SliderSelected => PressedDark;
    Color ThumbDefault => Enabled;
    Color ThumbSelected => PressedDark;
    Color ThumbDisabled => DisabledDark;
    Color SliderTrackBackground => HoverDark;
    Color SliderBackgroundDisabled => Microsoft.Maui.Graphics.Colors.Transparent;

    #endregion

    #region Progress

    Color ProgressBarProgress => Enabled;
    /// <summary>
    /// Both disabled progress colors share one literal that is independent of DisabledLight, while
    /// the enabled progress colors read Enabled.
    /// </summary>
    Color ProgressBarProgressDisabled => Color.FromArgb("#abd6f4");
    Color ProgressBarSecondaryProgress => Enabled;
    Color ProgressBarSecondaryProgressDisabled => Color.FromArgb("#abd6f4");

    #endregion

    #region CheckBox

    /// <summary>
    /// CheckBoxButtonNormal reads PrimaryCharcoal, while Focused and Checked read Enabled. They
    /// match by default, but overriding only Enabled changes focused and checked boxes without
    /// changing the normal one.
    /// </summary>
    Color CheckBoxButtonNormal => PrimaryCharcoal;
    Color CheckBoxButtonError => Error;
    Color CheckBoxButtonDisabled => DisabledLight;
    Color CheckBoxButtonPressed => PressedDark;
    Color CheckBoxButtonFocused => Enabled;
    Color CheckBoxButtonHovered => PressedDark;
    Color CheckBoxButtonChecked => Enabled;
    Color CheckBoxButtonCheckedDisabled => DisabledLight;

    #endregion

    #endregion

    #region Search Bar

    /// <summary>
    /// Search and close icons both use PrimaryCharcoal, or DisabledDark when disabled.
    /// </summary>
    Color SearchBarIcon => PrimaryCharcoal;
    Color SearchBarIconDisabled => DisabledDark;

    Color CloseIcon => PrimaryCharcoal;
    Color CloseIconDisabled => DisabledDark;

    /// <summary>
    /// The search bar background is White in every state. Only the border turns PressedDark on
    /// focus, and the text and hint switch to DisabledDark when disabled.
    /// </summary>
    Color SearchBarBackground => White;
    Color SearchBarBackgroundDisabled => White;
    Color SearchBarBackgroundFocused => White;
    Color SearchBarBorder => Stroke;
    Color SearchBarBorderDisabled => Stroke;
    Color SearchBarBorderFocused => PressedDark;
    Color SearchBarText => PrimaryCharcoal;
    Color SearchBarTextDisabled => DisabledDark;
    Color SearchBarTextHint => GrayText;
    Color SearchBarTextHintDisabled => DisabledDark;

    #endregion

    #region Switch

    Color SwitchBackground => Microsoft.Maui.Graphics.Colors.Transparent;
    /// <summary>
    /// Thumb colors are split by platform in the member names. The Android defaults use
    /// ActionButtonGray and DisabledDark, and the iOS ones use White.
    /// </summary>
    Color SwitchThumbDefaultAndroid => ActionButtonGray;
    Color SwitchThumbDefaultiOS => White;
    Color SwitchThumbCheckediOS => White;
    Color SwitchThumbDisabled => DisabledDark;
    Color SwitchThumbCheckedDisablediOS => White;
    Color SwitchThumbCheckedDisabledAndroid => DisabledDark;
    Color Track => Enabled;
    Color TrackDisabled => DisabledLight;
    Color TrackCheckedDisabled => DisabledLight;
    /// <summary>
    /// Unlike the other defaults, this one returns null unless an implementation overrides it, so
    /// any reader must handle null.
    /// </summary>
    Color SwitchOnColor => null;
    /// <summary>
    /// These two switch colors have no default body and must come from each implementation.
    /// </summary>
    Color SwitchThumbCheckedAndroid { get; }
    Color TrackChecked { get; }

    #endregion

    #region Flat Activity Indicator

    /// <summary>
    /// The cursor follows Enabled, and the track is transparent.
    /// </summary>
    Color FlatActivityIndicatorCursor => Enabled;
    Color FlatActivityIndicatorTrack => Microsoft.Maui.Graphics.Colors.Transparent;

    #endregion

    #region Aisles

    /// <summary>
    /// HeaderAislesBackground has no default, so each palette must provide it.
    /// </summary>
    Color HeaderAislesBackground { get; }

    #endregion

    #region Offers_View


    /// <summary>
    /// Both offers colors have no default and must be supplied by the implementation.
    /// </summary>
    Color OffersViewBackgroundColor { get; }
    Color OffersViewStatusBarColor { get; }

    #endregion

    #region CartIndicator

    /// <summary>
    /// All four cart indicator colors have no default body and must be implemented.
    /// </summary>
    Color CartIndicatorBackgroundColor { get; }
    Color CartIndicatorTextColor { get; }
    Color CartIndicatorBadgeBackgroundColor { get; }
    Color CartIndicatorBadgeTextColor { get; }

    #endregion

    #region SearchBar

    /// <summary>
    /// The search bar header background and text have no default and must be implemented.
    /// </summary>
    Color SearchBarHeaderBackgroundColor { get; }


    Color SearchBarHeaderTextColor { get; }

    #endregion

    #region Coupon styling

    /// <summary>
    /// These coupon colors are standalone literals and do not derive from any other token.
    /// </summary>
    Color CouponLightPurpleBorderColor => Color.FromArgb("#CFC2D6");
    Color CouponBlackTextColor => Color.FromArgb("#250934");


    #endregion

    #region IncrementalInput

    /// <summary>
    /// Implementers must declare the member name exactly as spelled here,
    /// IncrementalInputBackgroudColor, because interface members are matched by name.
    /// </summary>
    Color IncrementalInputBackgroudColor { get; }
    Color IncrementalInputBorderColor { get; }


    #endregion

    #region Product Finder WebView Header
    /// <summary>
    /// This header color is a literal with no link to PrimaryRed or Error.
    /// </summary>
    Color ProductFinderWebViewHeaderBackgroundColor => Color.FromArgb("#DB4432");
    #endregion

    #region Store Specific Colors

    /// <summary>
    /// The open and closed colors are plain literals that no other member reads.
    /// </summary>
    Color ProductFinderStoreCloseColor => Color.FromArgb("#ff0000");
    Color ProductFinderStoreOpenColor => Color.FromArgb("#008000");

    #endregion

    #region IActivityIndicatorColors
    /// <summary>
    /// Red has no default and is separate from PrimaryRed. No default in this interface reads it.
    /// </summary>
    Color Red { get; }
    #endregion
    #endregion
}
