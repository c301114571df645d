/*
 * Supplies the app's default palette, plus one status-bar setting, as static read-only properties.
 * The raw values are brand steps and greys parsed from hex strings. Each component member (input,
 * button, navigation bar, radio button, slider, progress bar, checkbox, switch, activity
 * indicator) returns one of those base members, an inline hex value or a built-in Colors constant.
 * Every member is an expression-bodied getter, so nothing is cached: each read builds a new Color,
 * and ShadowColor checks the platform again on every read.
 */
using JalbeRa.Enums;

namespace JalbeRa
{
  /// <summary>
  /// Holds no fields, so there is nothing to initialise and no order of access to keep. Changing a
  /// base value here changes every alias that points to it, starting with its next read.
  /// </summary>
  public static   class DefaultResource
    {

        // COLORS

        // BRAND COLORS

        public static Microsoft.Maui.Graphics.Color BrandPrimary => Microsoft.Maui.Graphics.Color.FromArgb("#2D9AE4");
        /// <summary>
        /// Steps 1 to 4 raise every RGB channel above BrandPrimary, so a higher step is lighter;
        /// red, for example, goes 2D, 61, 8E, BB, E2. Six hex digits carry no alpha, so FromArgb
        /// makes these colours opaque.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color BrandPrimary1 => Microsoft.Maui.Graphics.Color.FromArgb("#61B3EB");
        public static Microsoft.Maui.Graphics.Color BrandPrimary2 => Microsoft.Maui.Graphics.Color.FromArgb("#8EC9F1");
        public static Microsoft.Maui.Graphics.Color BrandPrimary3 => Microsoft.Maui.Graphics.Color.FromArgb("#BBDEF7");
        public static Microsoft.Maui.Graphics.Color BrandPrimary4 => Microsoft.Maui.Graphics.Color.FromArgb("#E2F5FE");
        /// <summary>
        /// Darker than BrandPrimary in every channel (2D9AE4 against 1F5799). The input, radio
        /// button, slider, thumb and checkbox members use it for hover, focus, press or selection.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color BrandPrimaryHover => Microsoft.Maui.Graphics.Color.FromArgb("#1F5799");

        /// <summary>
        /// Follows the same scheme as the primary set: steps 1 to 4 raise every channel toward
        /// white, from 002B5C up to E6EAF1.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color BrandSecondary => Microsoft.Maui.Graphics.Color.FromArgb("#002B5C");
        public static Microsoft.Maui.Graphics.Color BrandSecondary1 => Microsoft.Maui.Graphics.Color.FromArgb("#114580");
        public static Microsoft.Maui.Graphics.Color BrandSecondary2 => Microsoft.Maui.Graphics.Color.FromArgb("#245694");
        public static Microsoft.Maui.Graphics.Color BrandSecondary3 => Microsoft.Maui.Graphics.Color.FromArgb("#96A9C7");
        public static Microsoft.Maui.Graphics.Color BrandSecondary4 => Microsoft.Maui.Graphics.Color.FromArgb("#E6EAF1");
        public static Microsoft.Maui.Graphics.Color BrandSecondaryHover => Microsoft.Maui.Graphics.Color.FromArgb("#064892");


        //GREY COLORS

        public static Microsoft.Maui.Graphics.Color Black => Microsoft.Maui.Graphics.Color.FromArgb("#000000");

        /// <summary>
        /// The number falls as the grey darkens, from Grey100 at F5F5F5 to Grey900 at 2A2A2A, with
        /// Black and White as the two ends.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color Grey900 => Microsoft.Maui.Graphics.Color.FromArgb("#2A2A2A");
        public static Microsoft.Maui.Graphics.Color Grey800 => Microsoft.Maui.Graphics.Color.FromArgb("#424242");
        public static Microsoft.Maui.Graphics.Color Grey700 => Microsoft.Maui.Graphics.Color.FromArgb("#616161");
        public static Microsoft.Maui.Graphics.Color Grey600 => Microsoft.Maui.Graphics.Color.FromArgb("#757575");
        public static Microsoft.Maui.Graphics.Color Grey500 => Microsoft.Maui.Graphics.Color.FromArgb("#9E9E9E");
        public static Microsoft.Maui.Graphics.Color Grey400 => Microsoft.Maui.Graphics.Color.FromArgb("#BDBDBD");       
        public static Microsoft.Maui.Graphics.Color Grey300 => Microsoft.Maui.Graphics.Color.FromArgb("#E0E0E0");
        public static Microsoft.Maui.Graphics.Color Grey200 => Microsoft.Maui.Graphics.Color.FromArgb("#EEEEEE");
        public static Microsoft.Maui.Graphics.Color Grey100 => Microsoft.Maui.Graphics.Color.FromArgb("#F5F5F5");        
        public static Microsoft.Maui.Graphics.Color White => Microsoft.Maui.Graphics.Color.FromArgb("#FFFFFF");


        // APP COMMON COLORS

        public static Microsoft.Maui.Graphics.Color PrimaryColor => BrandPrimary;
        /// <summary>
        /// These app-wide names return other members rather than literals, so changing
        /// BrandSecondary or a grey step also changes SecondaryColor, BackgroundColor,
        /// ForegroundColor or DividerColor.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color SecondaryColor => BrandSecondary;
        public static Microsoft.Maui.Graphics.Color BackgroundColor => Grey100;
        public static Microsoft.Maui.Graphics.Color ForegroundColor => Grey900;
        public static Microsoft.Maui.Graphics.Color DividerColor => Grey500;
        /// <summary>
        /// Chosen on each read from DeviceInfo.Platform: Android gets Colors.Black, and every other
        /// platform gets a grey parsed from hex. The result depends on the device running the app,
        /// not on the build.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color ShadowColor => Microsoft.Maui.Devices.DeviceInfo.Platform == Microsoft.Maui.Devices.DevicePlatform.Android ? Microsoft.Maui.Graphics.Colors.Black : Microsoft.Maui.Graphics.Color.FromArgb("#a9a9a9");

        // INPUT

        public static Microsoft.Maui.Graphics.Color InputSecondaryBackgroundColor => White;
        /// <summary>
        /// Focused and unfocused backgrounds are both White, so for focus only the border members
        /// differ.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color InputSecondaryBackgroundFocusedColor => White;
        public static Microsoft.Maui.Graphics.Color InputSecondaryBackgroundDisabledColor => Grey200;
        public static Microsoft.Maui.Graphics.Color InputSecondaryBorderColor => Grey300;
        public static Microsoft.Maui.Graphics.Color InputSecondaryBorderDisabledColor => Grey400;
        
        /// <summary>
        /// Hover alone keeps the normal Grey300 border. Only the hover-plus-focused member switches
        /// to BrandPrimaryHover.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color InputSecondaryBorderHoverFocusedColor => BrandPrimaryHover;
        public static Microsoft.Maui.Graphics.Color InputSecondaryBorderHoverColor => Grey300;
        public static Microsoft.Maui.Graphics.Color InputSecondaryPlaceholderColor => Grey500;
        public static Microsoft.Maui.Graphics.Color InputSecondaryPlaceholderDisabledColor => Grey400;
        public static Microsoft.Maui.Graphics.Color InputSecondaryTextColor => Grey900;
        public static Microsoft.Maui.Graphics.Color InputSecondaryTextDisabledColor => Grey400;


        // BUTTON

        public static Microsoft.Maui.Graphics.Color ButtonPrimaryBackgroundColor => BrandPrimary;
        /// <summary>
        /// Transparent, so a highlight drawn with this colour adds nothing over the BrandPrimary
        /// background.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color ButtonPrimaryHighlightColor => Microsoft.Maui.Graphics.Colors.Transparent;

        public static Microsoft.Maui.Graphics.Color ButtonPrimaryBackgroundDisabledColor =>  Grey200;
        public static Microsoft.Maui.Graphics.Color ButtonPrimaryForegroundColor => White;
        /// <summary>
        /// Pressed text stays White, as in the normal state. Disabled swaps both the background and
        /// the text to greys (Grey200 and Grey400).
        /// </summary>
        public static Microsoft.Maui.Graphics.Color ButtonPrimaryForegroundPressedColor => White;
        public static Microsoft.Maui.Graphics.Color ButtonPrimaryForegroundDisabledColor => Grey400;


        //NAVIGATION BAR
        

        public static StatusBarTextStyleEnum StatusBarTextStyle => StatusBarTextStyleEnum.Dark;


        public static Microsoft.Maui.Graphics.Color NavigationBarNavigationIconColor => BrandPrimary;
        

        public static Microsoft.Maui.Graphics.Color NavigationBarEnabledToolbarItemColor => BrandPrimary;
        /// <summary>
        /// Enabled toolbar items use BrandPrimary, the same as the navigation icon, and disabled
        /// ones drop to Grey500.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color NavigationBarDisabledToolbarItemColor => Grey500;

        /// <summary>
        /// The status bar and the navigation bar background are White, StatusBarTextStyle gives the
        /// Dark enum value and the navigation foreground is Grey900. SystemNavigationBarColor alone
        /// is Black.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color StatusBarColor => White;
        public static Microsoft.Maui.Graphics.Color NavigationBarBackgroundColor => White;
        public static Microsoft.Maui.Graphics.Color NavigationBarForegroundColor => Grey900;
        public static Microsoft.Maui.Graphics.Color SystemNavigationBarColor => Black;


        // RADIO BUTTON

        public static Microsoft.Maui.Graphics.Color RadioButtonColor => Black;
        public static Microsoft.Maui.Graphics.Color RadioButtonFocusedColor => BrandPrimaryHover;
        public static Microsoft.Maui.Graphics.Color RadioButtonSelectedColor => BrandPrimary;
        public static Microsoft.Maui.Graphics.Color RadioButtonDisabledColor => Grey400;
        public static Microsoft.Maui.Graphics.Color RadioButtonTextColor => Black;
        public static Microsoft.Maui.Graphics.Color RadioButtonTextDisabledColor => Grey400;
        /// <summary>
        /// An inline hex value rather than a palette member, so it does not follow edits to the
        /// brand or grey properties.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color RadioButtonOutlineColor => Microsoft.Maui.Graphics.Color.FromArgb("#D4DFE8");


        // SLIDER


        public static Microsoft.Maui.Graphics.Color SliderColor => BrandPrimary;
        public static Microsoft.Maui.Graphics.Color SliderDisabledColor => Grey300;
        public static Microsoft.Maui.Graphics.Color SliderSelectedColor => BrandPrimaryHover;
        
        public static Microsoft.Maui.Graphics.Color ThumbDefaultColor => BrandPrimary;
        public static Microsoft.Maui.Graphics.Color ThumbSelectedColor => BrandPrimaryHover;
        public static Microsoft.Maui.Graphics.Color ThumbDisabledColor => Grey300;
        
        
        /// <summary>
        /// The background uses the light step BrandPrimary3. SliderColor and the thumb use
        /// BrandPrimary, or BrandPrimaryHover when selected, and every disabled slider member is
        /// Grey300.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color SliderBackGroundColor => BrandPrimary3;
        public static Microsoft.Maui.Graphics.Color SliderBackGroundDisabledColor => Grey300;

        // PROGRESS BAR

        public static Microsoft.Maui.Graphics.Color ProgressBarProgressColor => BrandPrimary;
        /// <summary>
        /// Both disabled progress colours are inline hex values, not palette steps, so editing
        /// BrandPrimary or BrandPrimary3 leaves them unchanged.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color ProgressBarProgressDisabledColor => Microsoft.Maui.Graphics.Color.FromArgb("#abd6f4");
        public static Microsoft.Maui.Graphics.Color ProgressBarSecondaryProgressColor => BrandPrimary3;
        public static Microsoft.Maui.Graphics.Color ProgressBarSecondaryProgressDisabledColor => Microsoft.Maui.Graphics.Color.FromArgb("#d5eaf9");


        // CHECKBOX BUTTON

        public static Microsoft.Maui.Graphics.Color CheckBoxButtonNormalColor => White;
        public static Microsoft.Maui.Graphics.Color CheckBoxButtonDisabledColor => Grey400;
        public static Microsoft.Maui.Graphics.Color CheckBoxButtonPressedColor => BrandPrimaryHover;
        public static Microsoft.Maui.Graphics.Color CheckBoxButtonFocusedColor => BrandPrimary;
        public static Microsoft.Maui.Graphics.Color CheckBoxButtonHoveredColor => BrandPrimaryHover;
        public static Microsoft.Maui.Graphics.Color CheckBoxButtonCheckedColor => BrandPrimary;
        /// <summary>
        /// Checked-and-disabled gives Grey300, a different grey from the unchecked disabled
        /// Grey400. Hover and press share BrandPrimaryHover, while focus and checked share
        /// BrandPrimary.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color CheckBoxButtonCheckedDisabledColor => Grey300;


        // SWITCH BUTTON

        public static Microsoft.Maui.Graphics.Color SwitchThumbDefaultColor => BrandPrimary;
        /// <summary>
        /// Default and checked return the same thumb and track colours, and so do the two disabled
        /// variants. The colours therefore differ only between enabled and disabled, never between
        /// checked and unchecked.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color SwitchThumbCheckedColor => BrandPrimary;
        public static Microsoft.Maui.Graphics.Color SwitchThumbDisabledColor => Grey600;
        public static Microsoft.Maui.Graphics.Color SwitchThumbCheckedDisabledColor => Grey600;
        public static Microsoft.Maui.Graphics.Color TrackColor => BrandPrimary2;
        public static Microsoft.Maui.Graphics.Color TrackCheckedColor => BrandPrimary2;
        public static Microsoft.Maui.Graphics.Color TrackDisabledColor => Grey800;
        public static Microsoft.Maui.Graphics.Color TrackCheckedDisabledColor => Grey800;


        // FLAT ACTIVITY INDICATOR


        public static Microsoft.Maui.Graphics.Color FlatActivityIndicatorCursorColor => BrandPrimary;
        /// <summary>
        /// The track is Transparent when invisible and BrandPrimary3 when visible, while the single
        /// cursor member is BrandPrimary.
        /// </summary>
        public static Microsoft.Maui.Graphics.Color FlatActivityIndicatorTrackInvisibleColor => Microsoft.Maui.Graphics.Colors.Transparent;
        public static Microsoft.Maui.Graphics.Color FlatActivityIndicatorTrackVisibleColor => BrandPrimary3;
    }
}
