/*
 * Builds the MAUI styles for search bars, special radio buttons, sliders, switches and a
 * full-screen grid, as one part of the partial StaticStyle class. Each public style is a get-only
 * property that constructs a new StyleBuilder on every read, so callers get a fresh Style each
 * time. The search bar styles layer state colors from StaticResource on top of private base styles
 * that fix the variant, border width, corner radius, font and 48-unit height. Both radio button
 * styles start from SpecialRadioButtonBase and set only label, checkmark and outline colors.
 * DefaultStyleService returns SpecialRadioButtonNormal, SearchBarOutlinedStyle, SliderStyle and
 * SwitchStyle as element defaults.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Devices;
using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Resources;

/// <summary>
/// Static Style class, defining the styles of the custom controls.
/// </summary>
public static partial class StaticStyle
{
    /// <summary>
    /// Read once from StaticResource when the class is first used. Because the field is not
    /// readonly, any later assignment changes it for every style that reads it afterwards.
    /// </summary>
    static string _buttonFontFamily = StaticResource.FontSmallButtons;

    #region Paddings

    /// <summary>
    /// The two-argument Thickness sets the horizontal and vertical values, so this gives 32 on the
    /// left and right and 0 on the top and bottom.
    /// </summary>
    private static readonly Thickness _largePadding = new Thickness(32, 0);
    /// <summary>
    /// Gives 24 on the left and right and no vertical padding.
    /// </summary>
    private static readonly Thickness _mediumPadding = new Thickness(24, 0);
    /// <summary>
    /// Gives 16 on the left and right and no vertical padding.
    /// </summary>
    private static readonly Thickness _smallPadding = new Thickness(16, 0);

    #endregion

    /// <summary>
    /// A layout that covers the whole page, edge to edge.
    /// </summary>
    public static Style FullScreen => new StyleBuilder<Grid>
    {
        [View.MarginProperty] = new Thickness(0),
        [Layout.PaddingProperty] = new Thickness(0),
    };

    /// <summary>
    /// The default style for SpecialRadioButton. It keeps the setters of SpecialRadioButtonBase and
    /// adds separate label, checkmark and outline colors for the normal, disabled, focused and
    /// checked states.
    /// </summary>
    public static Style SpecialRadioButtonNormal
    {
        get
        {
            // A new builder is created on every get, so changing the returned Style does not
            // affect the Style returned by a later read.
            return new StyleBuilder<SpecialRadioButton>(SpecialRadioButtonBase)
            {
                [SpecialRadioButton.LabelColorProperty] = StaticResource.PrimaryCharcoalColor,
                [SpecialRadioButton.LabelDisabledColorProperty] = StaticResource.DisabledLightColor,

                [SpecialRadioButton.CheckmarkColorProperty] = StaticResource.SpecialRadioButtonCheckmarkColor,
                [SpecialRadioButton.CheckmarkDisabledColorProperty] = StaticResource.SpecialRadioButtonCheckmarkDisabledColor,
                [SpecialRadioButton.CheckmarkFocusedColorProperty] = StaticResource.SpecialRadioButtonCheckmarkFocusedColor,

                [SpecialRadioButton.OutlineColorProperty] = StaticResource.SpecialRadioButtonOutlineColor,
                [SpecialRadioButton.OutlineDisabledColorProperty] = StaticResource.SpecialRadioButtonOutlineDisabledColor,
                [SpecialRadioButton.OutlineFocusedColorProperty] = StaticResource.SpecialRadioButtonOutlineFocusedColor,
                [SpecialRadioButton.OutlineCheckedColorProperty] = StaticResource.SpecialRadioButtonOutlineCheckedColor,

            };
        }
    }


    /// <summary>
    /// The validation-error counterpart of SpecialRadioButtonNormal, built on the same base. The
    /// checkmark and outline use ErrorColor in every state except the focused outline, which keeps
    /// the normal focused color. The disabled label color comes from the outlined-input palette.
    /// </summary>
    public static Style SpecialRadioButtonError
    {
        get
        {
            return new StyleBuilder<SpecialRadioButton>(SpecialRadioButtonBase)
            {
                [SpecialRadioButton.LabelColorProperty] = StaticResource.PrimaryCharcoalColor,
                [SpecialRadioButton.LabelDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,


                [SpecialRadioButton.CheckmarkColorProperty] = StaticResource.ErrorColor,
                [SpecialRadioButton.CheckmarkDisabledColorProperty] = StaticResource.ErrorColor,
                [SpecialRadioButton.CheckmarkFocusedColorProperty] = StaticResource.ErrorColor,

                [SpecialRadioButton.OutlineColorProperty] = StaticResource.ErrorColor,
                [SpecialRadioButton.OutlineDisabledColorProperty] = StaticResource.ErrorColor,
                [SpecialRadioButton.OutlineFocusedColorProperty] = StaticResource.SpecialRadioButtonOutlineFocusedColor,

                [SpecialRadioButton.OutlineCheckedColorProperty] = StaticResource.ErrorColor,
            };
        }
    }

    /// <summary>
    /// The shared geometry for the filled search bar: Filled variant, 2-unit border, corner radius
    /// 4, 16-point FontRoboto400 and a 48-unit height request. Only SearchBarFilledStyle uses it.
    /// </summary>
    private static Style FilledSearchBarBase
    {
        get
        {
            return new StyleBuilder<CustomSearchBar>()
            {
                [CustomSearchBar.VariantProperty] = CustomSearchBar.VariantEnum.Filled,
                [CustomSearchBar.BorderWidthProperty] = 2d,
                [CustomSearchBar.CornerRadiusProperty] = 4d,
                [SearchBar.FontFamilyProperty] = "FontRoboto400",
                [SearchBar.FontSizeProperty] = 16d,
                [VisualElement.HeightRequestProperty] = 48,
            };
        }
    }

    /// <summary>
    /// Adds colors to FilledSearchBarBase for icons, background, an underline border, text and
    /// placeholder in the disabled, focused and Android pressed states. It also sets a default
    /// "Search bar" placeholder, and its last setter gives CornerRadius the value 2 where the base
    /// has 4.
    /// </summary>
    public static Style SearchBarFilledStyle
    {
        get
        {
            // BorderWidth is set again to 2 here, the same value the base uses, so both layers
            // agree whichever one takes effect.
            return new StyleBuilder<CustomSearchBar>(FilledSearchBarBase)
            {
                [CustomSearchBar.SearchIconColorProperty] = StaticResource.SearchBarIconColor,
                [CustomSearchBar.SearchIconDisabledColorProperty] = StaticResource.SearchBarIconDisabledColor,
                [CustomSearchBar.CloseIconColorProperty] = StaticResource.CloseIconColor,
                [CustomSearchBar.CloseIconDisabledColorProperty] = StaticResource.CloseIconDisabledColor,
                // SearchBarFilled States
                [VisualElement.BackgroundColorProperty] = StaticResource.InputFilledBackgroundColor,
                [CustomSearchBar.BackgroundDisabledColorProperty] = StaticResource.InputFilledBackgroundDisabledColor,
                [CustomSearchBar.BackgroundFocusedColorProperty] = StaticResource.InputFilledBackgroundFocusedColor,

                // SearchBarFilled States Borders
                [CustomSearchBar.BorderModeProperty] = CustomSearchBar.BorderModeEnum.Underline,
                [CustomSearchBar.BorderWidthProperty] = 2d,
                [CustomSearchBar.BorderColorProperty] = StaticResource.InputFilledBorderColor,
                [CustomSearchBar.BorderDisabledColorProperty] = StaticResource.InputFilledBorderDisabledColor,
                [CustomSearchBar.BorderFocusedColorProperty] = StaticResource.InputFilledBorderHoverFocusedColor,

                [CustomSearchBar.Android_BorderPressedColorProperty] = StaticResource.InputFilledBorderHoverColor,
                [CustomSearchBar.Android_BorderFocusedPressedColorProperty] = StaticResource.InputFilledBorderHoverFocusedColor,

                // SearchBarFilled States text

                [SearchBar.TextColorProperty] = StaticResource.InputFilledTextColor,
                [CustomSearchBar.TextDisabledColorProperty] = StaticResource.InputFilledTextDisabledColor,

                // SearchBarFilled States placeholderText
                [CustomSearchBar.PlaceholderTextProperty] = "Search bar",
                [CustomSearchBar.PlaceholderTextColorProperty] = StaticResource.InputFilledPlaceholderColor,
                [CustomSearchBar.PlaceholderTextDisabledColorProperty] = StaticResource.InputFilledPlaceholderDisabledColor,

                [CustomSearchBar.CornerRadiusProperty] = 2d,
            };
        }
    }



    /// <summary>
    /// The outlined counterpart of FilledSearchBarBase. It differs only in the Outlined variant and
    /// a 1-unit border instead of 2. It keeps the same radius, font and 48-unit height so both
    /// variants line up in a layout.
    /// </summary>
    private static Style OutlinedSearchBarBase
    {
        get
        {
            return new StyleBuilder<CustomSearchBar>()
            {
                [CustomSearchBar.VariantProperty] = CustomSearchBar.VariantEnum.Outlined,
                [CustomSearchBar.BorderWidthProperty] = 1d,
                [CustomSearchBar.CornerRadiusProperty] = 4d,
                [SearchBar.FontFamilyProperty] = "FontRoboto400",
                [SearchBar.FontSizeProperty] = 16d,
                [VisualElement.HeightRequestProperty] = 48,
            };
        }
    }

    /// <summary>
    /// The default style that DefaultStyleService returns for every CustomSearchBar. It uses the
    /// same state structure as the filled style but takes its colors from the outlined-input
    /// palette and sets no underline border mode.
    /// </summary>
    public static Style SearchBarOutlinedStyle
    {
        get
        {
            return new StyleBuilder<CustomSearchBar>(OutlinedSearchBarBase)
            {
                [CustomSearchBar.SearchIconColorProperty] = StaticResource.SearchBarIconColor,
                [CustomSearchBar.SearchIconDisabledColorProperty] = StaticResource.SearchBarIconDisabledColor,
                [CustomSearchBar.CloseIconColorProperty] = StaticResource.CloseIconColor,
                [CustomSearchBar.CloseIconDisabledColorProperty] = StaticResource.CloseIconDisabledColor,

                // Outlined States
                [VisualElement.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundColor,
                [CustomSearchBar.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
                [CustomSearchBar.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedColor,

                // Outlined States Borders
                [CustomSearchBar.BorderColorProperty] = StaticResource.InputOutlinedBorderColor,
                [CustomSearchBar.BorderColorProperty] = StaticResource.InputOutlinedBorderColor,
                [CustomSearchBar.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
                [CustomSearchBar.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,

                [CustomSearchBar.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverColor,
                [CustomSearchBar.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,

                // Outlined States text

                [SearchBar.TextColorProperty] = StaticResource.InputOutlinedTextColor,
                [CustomSearchBar.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor,

                // Outlined States placeholderText
                [CustomSearchBar.PlaceholderTextProperty] = "Search bar",
                [CustomSearchBar.PlaceholderTextColorProperty] = StaticResource.InputOutlinedPlaceholderColor,
                [CustomSearchBar.PlaceholderTextDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,

            };
        }
    }

    /// <summary>
    /// Header search bar frame style
    /// </summary>
    public static Style HeaderSearchBarFrameStyle => _searchBarTheme.HeaderSearchBarFrameStyle;

    /// <summary>
    /// Search bar frame style
    /// </summary>
    public static Style SearchBarFrameStyle => _searchBarTheme.SearchBarFrameStyle;

    /// <summary>
    /// The default CustomSlider style. The built-in minimum track, drawn from the start of the
    /// slider to the thumb, uses SliderColor, and the maximum track uses the track background
    /// color. Extra CustomSlider properties supply selected and disabled colors for the slider, the
    /// thumb and the background. The height request is fixed at 32.
    /// </summary>
    public static Style SliderStyle
    {
        get
        {
            return new StyleBuilder<CustomSlider>
            {
                [VisualElement.BackgroundColorProperty] = StaticResource.SliderBackgroundColor,
                [Slider.MinimumTrackColorProperty] = StaticResource.SliderColor,
                [CustomSlider.SliderDisabledColorProperty] = StaticResource.SliderDisabledColor,
                [CustomSlider.SliderSelectedColorProperty] = StaticResource.SliderSelectedColor,
                [Slider.ThumbColorProperty] = StaticResource.ThumbDefaultColor,
                [CustomSlider.ThumbSelectedColorProperty] = StaticResource.ThumbSelectedColor,
                [CustomSlider.ThumbDisabledColorProperty] = StaticResource.ThumbDisabledColor,
                [Slider.MaximumTrackColorProperty] = StaticResource.SliderTrackBackgroundColor,
                [CustomSlider.SliderBackgroundDisabledColorProperty] = StaticResource.SliderBackGroundDisabledColor,
                [VisualElement.HeightRequestProperty] = 32,
            };
        }
    }

    /// <summary>
    /// The default CustomSwitch style. Three thumb colors depend on DeviceInfo.Platform: Android
    /// gets the Android colors and every other platform gets the iOS colors. The disabled thumb
    /// color and all track colors are the same on every platform.
    /// </summary>
    public static Style SwitchStyle
    {
        get
        {
            // The platform is checked each time the property is read, not cached, so every read
            // returns colors for the platform the app is running on.
            return new StyleBuilder<CustomSwitch>
            {
                [VisualElement.BackgroundColorProperty] = StaticResource.SwitchBackgroundColor,
                [Switch.ThumbColorProperty] = DeviceInfo.Platform == DevicePlatform.Android ? StaticResource.SwitchThumbDefaultAndroidColor : StaticResource.SwitchThumbDefaultiOSColor,
                [CustomSwitch.ThumbCheckedColorProperty] = DeviceInfo.Platform == DevicePlatform.Android ? StaticResource.SwitchThumbCheckedColorAndroid : StaticResource.SwitchThumbCheckedColoriOS,
                [CustomSwitch.ThumbDisabledColorProperty] = StaticResource.SwitchThumbDisabledColor,
                [CustomSwitch.ThumbCheckedDisabledColorProperty] = DeviceInfo.Platform == DevicePlatform.Android ? StaticResource.SwitchThumbCheckedDisabledColorAndroid : StaticResource.SwitchThumbCheckedDisabledColoriOS,
                [CustomSwitch.TrackColorProperty] = StaticResource.TrackColor,
                [CustomSwitch.TrackCheckedColorProperty] = StaticResource.TrackCheckedColor,
                [CustomSwitch.TrackDisabledColorProperty] = StaticResource.TrackDisabledColor,
                [CustomSwitch.TrackCheckedDisabledColorProperty] = StaticResource.TrackCheckedDisabledColor,
                [Switch.OnColorProperty] = StaticResource.SwitchOnColor
           };
        }
    }
}
