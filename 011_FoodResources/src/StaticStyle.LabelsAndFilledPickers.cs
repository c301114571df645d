/*
 * Builds named MAUI styles for labels, a custom navigation page, the header area and filled date,
 * list and time pickers, all as members of the static StaticStyle class. Every style member is an
 * expression-bodied property, so each read constructs a new StyleBuilder and nothing is cached
 * between reads. Variant styles pass a private base style into the builder and then set only the
 * state-specific values. The GetXxxStyle methods map an ElementState to the error or normal
 * variant. The header members hold no setters of their own and just forward to
 * _offersView_HeaderTheme.
 */
using JalbeRa.Definitions;
using CustomColors = Food.Resources.StaticResource;
using Food.Resources.Theme;
using JalbeRa.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Helpers;
using Style = Microsoft.Maui.Controls.Style;

namespace Food.Resources;

public static partial class StaticStyle
{
    #region** Labels **

    /// <summary>
    /// Passes FieldLabelBase into the builder and sets only the text color. FieldLabelBase is read
    /// again each time this property is read, so a change to it shows up on the next read.
    /// </summary>
    public static Style FieldLabelDisabled => new StyleBuilder<Microsoft.Maui.Controls.Label>(FieldLabelBase)
    {
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.InputOutlinedTextDisabledColor
    };

    /// <summary>
    /// Shared by both validation message variants. Thickness(8, 0) gives 8 on the left and right
    /// and 0 on the top and bottom. It sets no text color, so the normal variant takes its color
    /// from whatever else applies to the label.
    /// </summary>
    private static Style LabelAsValidationMessageBase => new StyleBuilder<Microsoft.Maui.Controls.Label>()
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyMedium,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 14,
        [Microsoft.Maui.Controls.Label.PaddingProperty] = new Microsoft.Maui.Thickness(8, 0)
    };

    /// <summary>
    /// Opacity 0 hides the message but, unlike IsVisible false, keeps its space in the layout, so
    /// switching to the error style does not change how much room the label reserves.
    /// </summary>
    public static Style LabelAsValidationMessageNormal => new StyleBuilder<Microsoft.Maui.Controls.Label>(LabelAsValidationMessageBase)
     {
        [Microsoft.Maui.Controls.VisualElement.OpacityProperty] = 0d
    };
    /// <summary>
    /// Adds only the error text color and leaves opacity unset. A label that uses this style
    /// directly is therefore shown at its default opacity rather than the 0 of the normal variant.
    /// </summary>
    public static Style LabelAsValidationMessageError => new StyleBuilder<Microsoft.Maui.Controls.Label>(LabelAsValidationMessageBase)
    {
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.ErrorColor,
    };

    /// <summary>
    /// Only ElementState.Error selects the error style. Every other ElementState value falls
    /// through to the normal style, whose text is invisible. Each call builds a new style because
    /// both targets are expression-bodied properties.
    /// </summary>
    public static Style GetLabelAsValidationMessageStyle(ElementState state) => state == ElementState.Error ? LabelAsValidationMessageError : LabelAsValidationMessageNormal;
    
    /// <summary>
    /// Vertically centered, medium font at 14 in the charcoal color. It also serves as the starting
    /// point for NavigationPageTitleUnsaved.
    /// </summary>
    public static Style NavigationPageTitle => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.View.VerticalOptionsProperty] = Microsoft.Maui.Controls.LayoutOptions.Center,
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyMedium,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 14d,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryCharcoalColor
    };

    /// <summary>
    /// Keeps the centering, size and color of NavigationPageTitle and changes only the font family.
    /// The literal "FontRoboto400" is a font alias and must match a font registered with the app.
    /// </summary>
    public static Style NavigationPageTitleUnsaved => new StyleBuilder<Microsoft.Maui.Controls.Label>(NavigationPageTitle)
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = "FontRoboto400"
    };

    /// <summary>
    /// First of five test styles that share the bold font at size 16 and differ only in text color:
    /// black here, white when pressed, green when pressed and focused, pink when focused, gray when
    /// disabled. Callers choose among them by name.
    /// </summary>
    public static Style LabelTest => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyBold,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 16,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = Microsoft.Maui.Graphics.Colors.Black
    };

    /// <summary>
    /// Same as LabelTest except for the white text color.
    /// </summary>
    public static Style LabelTestPressed => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyBold,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 16,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = Microsoft.Maui.Graphics.Colors.White
    };

    /// <summary>
    /// Same as LabelTest except for the green text color.
    /// </summary>
    public static Style LabelTestPressedFocused => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyBold,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 16,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = Microsoft.Maui.Graphics.Colors.Green
    };
    /// <summary>
    /// Same as LabelTest except for the pink text color.
    /// </summary>
    public static Style LabelTestFocused => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyBold,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 16,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = Microsoft.Maui.Graphics.Colors.Pink
    };
    /// <summary>
    /// Same as LabelTest except for the gray text color.
    /// </summary>
    public static Style LabelTestDisabled => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyBold,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 16,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = Microsoft.Maui.Graphics.Colors.Gray
    };
    //End test

    //Subtitles
    public static Style Subtitle1 => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyRegular,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryCharcoalColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 20d
    };

    /// <summary>
    /// Unlike Subtitle1, this style sets no text color, so the label keeps whatever color it has
    /// from elsewhere. Only the font family and the size of 20 are applied.
    /// </summary>
    public static Style Subtitle1Medium => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyMedium,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 20
    };

    public static Style Subtitle2 => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyBold,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryCharcoalColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 16d
    };

    /// <summary>
    /// Uses GrayTextColor, whereas most other body styles here use the charcoal color. It differs
    /// from BodyRegular only in font family.
    /// </summary>
    public static Style BodyMedium => new StyleBuilder<Microsoft.Maui.Controls.Label>()
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyMedium,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.GrayTextColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 16d,

    };

    /// <summary>
    /// Regular-weight counterpart of BodyMedium: same gray color and the same size of 16.
    /// </summary>
    public static Style BodyRegular => new StyleBuilder<Microsoft.Maui.Controls.Label>()
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyRegular,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.GrayTextColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 16d,

    };

    /// <summary>
    /// Medium font at 14 in the charcoal color. These are the same font values as
    /// NavigationPageTitle, but without the vertical centering.
    /// </summary>
    public static Style BodyMediumM => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyMedium,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryCharcoalColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 14d
    };

    /// <summary>
    /// Regular font at 14 in the charcoal color. It is the regular-weight counterpart of
    /// BodyMediumM.
    /// </summary>
    public static Style BodySmall => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyRegular,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryCharcoalColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 14d
    };

    /// <summary>
    /// The size comes from _buttonSmallFontSize. Changing that value resizes this label along with
    /// every other style that reads it.
    /// </summary>
    public static Style BodyXSmall => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyRegular,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryCharcoalColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = _buttonSmallFontSize
    };

    /// <summary>
    /// Identical to BodyXSmall except that it adds a strikethrough decoration.
    /// </summary>
    public static Style BodyXSmallStrike => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyRegular,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryCharcoalColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = _buttonSmallFontSize,
        [Microsoft.Maui.Controls.Label.TextDecorationsProperty] = Microsoft.Maui.TextDecorations.Strikethrough
    };

    /// <summary>
    /// TextTransform uppercases only the displayed text. The label's Text value keeps its original
    /// case, so any bound or compared value is unaffected.
    /// </summary>
    public static Style BodyOverline => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyRegular,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryCharcoalColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 12d,
        [Microsoft.Maui.Controls.Label.TextTransformProperty] = Microsoft.Maui.TextTransform.Uppercase
    };

    /// <summary>
    /// Medium font at 10. It differs from BodyXXSmallM only in size (10 against 12).
    /// </summary>
    public static Style BodySpecialXXSmall => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyMedium,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryCharcoalColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 10d
    };

    /// <summary>
    /// Medium font at 12 in the charcoal color.
    /// </summary>
    public static Style BodyXXSmallM => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodyMedium,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryCharcoalColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 12d
    };


    /// <summary>
    /// The font size is taken from _buttonMediumHeight, so this label's text size follows that
    /// value whenever it changes.
    /// </summary>
    public static Style BodySpecialHuge => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodySpecial,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryRedColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = _buttonMediumHeight
    };

    /// <summary>
    /// Uses its own FontBodySpecialBig family at a fixed size of 24, in the same red as the other
    /// special styles.
    /// </summary>
    public static Style BodySpecialBig => new StyleBuilder<Microsoft.Maui.Controls.Label>()
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodySpecialBig,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryRedColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = 24d,
    };

    /// <summary>
    /// Combines the special font, the red color, the _buttonSmallFontSize size and uppercase
    /// display of the text.
    /// </summary>
    public static Style BodySpecialOverline => new StyleBuilder<Microsoft.Maui.Controls.Label>
    {
        [Microsoft.Maui.Controls.Label.FontFamilyProperty] = CustomColors.FontBodySpecial,
        [Microsoft.Maui.Controls.Label.TextColorProperty] = CustomColors.PrimaryRedColor,
        [Microsoft.Maui.Controls.Label.FontSizeProperty] = _buttonSmallFontSize,
        [Microsoft.Maui.Controls.Label.TextTransformProperty] = Microsoft.Maui.TextTransform.Uppercase
    };
    #endregion

    #region** Navigation Page/Bar **
    /// <summary>
    /// Targets CustomNavigationPage and mixes the base NavigationPage bar properties with the
    /// page's own bindable properties; the IOS_ and Android_ prefixes name the platform each
    /// property is meant for. The bar has a shadow with elevation 1 and no line, and the page
    /// background itself is transparent.
    /// </summary>
    public static Style CustomNavigationPageStyle => new StyleBuilder<CustomNavigationPage>
    {
        [Microsoft.Maui.Controls.NavigationPage.BarBackgroundColorProperty] = CustomColors.NavigationBarBackgroundColor,
        [Microsoft.Maui.Controls.NavigationPage.BarTextColorProperty] = CustomColors.NavigationBarForegroundColor,
        [CustomNavigationPage.NavigationBarNavigationIconColorProperty] = CustomColors.NavigationBarNavigationIconColor,
        [CustomNavigationPage.IOS_NavigationBarHasLineProperty] = false,
        [CustomNavigationPage.NavigationBarHasShadowProperty] = true,
        [CustomNavigationPage.Android_NavigationBarShadowElevationProperty] = 1,
        [Microsoft.Maui.Controls.VisualElement.BackgroundColorProperty] = Microsoft.Maui.Graphics.Colors.Transparent
    };

    #endregion

    #region** HeaderView **
    /// <summary>
    /// Each header member reads _offersView_HeaderTheme at the moment it is accessed and returns
    /// that object's value unchanged, so what callers get depends entirely on that theme object.
    /// </summary>
    public static Style HeaderGridStyle => _offersView_HeaderTheme.HeaderGridStyle;
    public static Style DortevikHeaderGridStyle => _offersView_HeaderTheme.DortevikHeaderGridStyle;
    public static Style HeaderBackgroundStyle => _offersView_HeaderTheme.HeaderBackgroundStyle;
    public static Style AnonymousBackgroundStyle => _offersView_HeaderTheme.AnonymousBackgroundStyle;
    public static Style NotMemberBackgroundStyle => _offersView_HeaderTheme.NotMemberBackgroundStyle;
    public static Style NotMemberWasMemberBackgroundStyle => _offersView_HeaderTheme.NotMemberWasMemberBackgroundStyle;
    public static Style AirMilesBackgroundStyle => _offersView_HeaderTheme.AirMilesBackgroundStyle;
    public static Style ThunderBucksBackgroundStyle => _offersView_HeaderTheme.ThunderBucksBackgroundStyle;
    public static Style DortevikHeaderBackgroundStyle => _offersView_HeaderTheme.DortevikHeaderBackgroundStyle;
    public static Style HeaderLogoStyle => _offersView_HeaderTheme.HeaderLogoStyle;
    public static Style HeaderBadgeButtonStyle => _offersView_HeaderTheme.HeaderBadgeButtonStyle;
    /// <summary>
    /// The two padding members are Thickness values rather than styles, but they are forwarded from
    /// _offersView_HeaderTheme in the same way.
    /// </summary>
    public static Microsoft.Maui.Thickness HeaderSearchBarPadding => _offersView_HeaderTheme.HeaderSearchBarPadding;
    public static Microsoft.Maui.Thickness NotMemberHeaderSearchBarPadding => _offersView_HeaderTheme.NotMemberHeaderSearchBarPadding;
    #endregion

    #region** FilledDatePicker **
    /// <summary>
    /// Layout settings shared by the normal and error date picker styles: filled variant, 1-wide
    /// border, corner radius 6, font size 14, height 43 and 8 of padding on each side. Every color
    /// is left to the two variants.
    /// </summary>
    private static Style FilledDatePickerBase => new StyleBuilder<CustomDatePicker>()
    {
        [CustomDatePicker.VariantProperty] = CustomDatePicker.VariantEnum.Filled,
        [CustomDatePicker.BorderWidthProperty] = 1,
        [CustomDatePicker.CornerRadiusProperty] = 6,
        [Microsoft.Maui.Controls.DatePicker.FontFamilyProperty] = "FontRoboto400",
        [Microsoft.Maui.Controls.DatePicker.FontSizeProperty] = 14,
        [Microsoft.Maui.Controls.VisualElement.HeightRequestProperty] = 43,
        [CustomDatePicker.PaddingLeftProperty] = 8,
        [CustomDatePicker.PaddingRightProperty] = 8
    };

    /// <summary>
    /// Wraps the arrow-top glyph from the custom icon font in a CustomFontImageSource. The caller
    /// passes in the style, so the glyph's appearance can follow the normal or error entry image
    /// style. Each call creates a new image source, so every built picker style gets its own
    /// instance.
    /// </summary>
    private static Microsoft.Maui.Controls.ImageSource FilledDatePickerImageSource(Style style) => new CustomFontImageSource
    {
        Glyph = CustomColors.Glyph_IconArrowTop,
        FontFamily = CustomColors.FontCustomIcons,
        Style = style
    };
    
    /// <summary>
    /// Sets separate colors for the resting, disabled, focused and Android pressed states. The
    /// focused border uses the hover-focused color.
    /// </summary>
    public static Style FilledDatePickerNormal => new StyleBuilder<CustomDatePicker>(FilledDatePickerBase)
    {
        [CustomDatePicker.BackgroundColorProperty] = CustomColors.InputFilledBackgroundColor,
        [CustomDatePicker.BackgroundDisabledColorProperty] = CustomColors.InputFilledBackgroundDisabledColor,
        [CustomDatePicker.BackgroundFocusedColorProperty] = CustomColors.InputFilledBackgroundFocusedColor,
        [CustomDatePicker.BorderColorProperty] = CustomColors.InputFilledBorderColor,
        [CustomDatePicker.BorderDisabledColorProperty] = CustomColors.InputFilledBorderDisabledColor,
        [CustomDatePicker.BorderFocusedColorProperty] = CustomColors.InputFilledBorderHoverFocusedColor,
        [CustomDatePicker.Android_BorderPressedColorProperty] = CustomColors.InputFilledBorderHoverColor,
        [CustomDatePicker.Android_BorderFocusedPressedColorProperty] = CustomColors.InputFilledBorderHoverFocusedColor,
        [CustomDatePicker.ImageSourceProperty] = FilledDatePickerImageSource(EntryCustomFontImageSourceNormal),
        [CustomDatePicker.PlaceholderColorProperty] = CustomColors.InputFilledPlaceholderColor,
        [CustomDatePicker.PlaceholderDisabledColorProperty] = CustomColors.InputFilledPlaceholderDisabledColor,
        [Microsoft.Maui.Controls.DatePicker.TextColorProperty] = CustomColors.InputFilledTextColor,
        [CustomDatePicker.TextDisabledColorProperty] = CustomColors.InputFilledTextDisabledColor
    };
    
    /// <summary>
    /// Sets the same keys as the normal variant, plus BorderModeProperty, which the normal variant
    /// leaves unset. The disabled background, border, placeholder and text colors are the same as
    /// in the normal variant, so a disabled picker looks the same whether or not it is in error.
    /// </summary>
    public static Style FilledDatePickerError => new StyleBuilder<CustomDatePicker>(FilledDatePickerBase)
    {
        [CustomDatePicker.BackgroundColorProperty] = CustomColors.InputFilledBackgroundErrorColor,
        [CustomDatePicker.BackgroundDisabledColorProperty] = CustomColors.InputFilledBackgroundDisabledColor,
        [CustomDatePicker.BackgroundFocusedColorProperty] = CustomColors.InputFilledBackgroundFocusedErrorColor,
        [CustomDatePicker.BorderModeProperty] = CustomDatePicker.BorderModeEnum.Normal,
        [CustomDatePicker.BorderColorProperty] = CustomColors.InputFilledBorderErrorColor,
        [CustomDatePicker.BorderDisabledColorProperty] = CustomColors.InputFilledBorderDisabledColor,
        [CustomDatePicker.BorderFocusedColorProperty] = CustomColors.InputFilledBorderHoverFocusedErrorColor,
        [CustomDatePicker.Android_BorderPressedColorProperty] = CustomColors.InputFilledBorderHoverErrorColor,
        [CustomDatePicker.Android_BorderFocusedPressedColorProperty] = CustomColors.InputFilledBorderHoverFocusedErrorColor,
        [CustomDatePicker.ImageSourceProperty] = FilledDatePickerImageSource(EntryCustomFontImageSourceError),
        [CustomDatePicker.PlaceholderColorProperty] = CustomColors.InputFilledPlaceholderErrorColor,
        [CustomDatePicker.PlaceholderDisabledColorProperty] = CustomColors.InputFilledPlaceholderDisabledColor,
        [Microsoft.Maui.Controls.DatePicker.TextColorProperty] = CustomColors.InputFilledTextErrorColor,
        [CustomDatePicker.TextDisabledColorProperty] = CustomColors.InputFilledTextDisabledColor
    };

    /// <summary>
    /// As with the label selector, only ElementState.Error returns the error style; every other
    /// value returns the normal one.
    /// </summary>
    public static Style GetFilledDatePickerStyle(ElementState state) => state == ElementState.Error ? FilledDatePickerError : FilledDatePickerNormal;
    #endregion

    #region** FilledPicker **
    /// <summary>
    /// Matches the date picker base except that it adds an ImageSpacing of 16 between the text and
    /// the arrow glyph.
    /// </summary>
    private static Style FilledPickerBase => new StyleBuilder<CustomPicker>()
    {
        [CustomPicker.VariantProperty] = CustomPicker.VariantEnum.Filled,
        [CustomPicker.BorderWidthProperty] = 1,
        [CustomPicker.CornerRadiusProperty] = 6,
        [Microsoft.Maui.Controls.Picker.FontFamilyProperty] = "FontRoboto400",
        [Microsoft.Maui.Controls.Picker.FontSizeProperty] = 14,
        [Microsoft.Maui.Controls.VisualElement.HeightRequestProperty] = 43,
        [CustomPicker.ImageSpacingProperty] = 16,
        [CustomPicker.PaddingLeftProperty] = 8,
        [CustomPicker.PaddingRightProperty] = 8
    };

    /// <summary>
    /// Same wrapper as the date picker helper, but with the arrow-bottom glyph.
    /// </summary>
    private static Microsoft.Maui.Controls.ImageSource FilledPickerImageSource(Style style) => new CustomFontImageSource
    {
        Glyph = CustomColors.Glyph_IconArrowBottom,
        FontFamily = CustomColors.FontCustomIcons,
        Style = style
    };
    
    /// <summary>
    /// The focused border uses the same color as the resting border, so focus shows only through
    /// the background color. The placeholder colors go to TitleColor and TitleDisabledColor,
    /// because Picker shows its Title where the date picker shows a placeholder.
    /// </summary>
    public static Style FilledPickerNormal => new StyleBuilder<CustomPicker>(FilledPickerBase)
    {
        [CustomPicker.BackgroundColorProperty] = CustomColors.InputFilledBackgroundColor,
        [CustomPicker.BackgroundDisabledColorProperty] = CustomColors.InputFilledBackgroundDisabledColor,
        [CustomPicker.BackgroundFocusedColorProperty] = CustomColors.InputFilledBackgroundFocusedColor,
        [CustomPicker.BorderColorProperty] = CustomColors.InputFilledBorderColor,
        [CustomPicker.BorderDisabledColorProperty] = CustomColors.InputFilledBorderDisabledColor,
        [CustomPicker.BorderFocusedColorProperty] = CustomColors.InputFilledBorderColor,
        [CustomPicker.Android_BorderPressedColorProperty] = CustomColors.InputFilledBorderHoverColor,
        [CustomPicker.Android_BorderFocusedPressedColorProperty] = CustomColors.InputFilledBorderHoverFocusedColor,
        [CustomPicker.ImageSourceProperty] = FilledPickerImageSource(EntryCustomFontImageSourceNormal),
        [Microsoft.Maui.Controls.Picker.TitleColorProperty] = CustomColors.InputFilledPlaceholderColor,
        [CustomPicker.TitleDisabledColorProperty] = CustomColors.InputFilledPlaceholderDisabledColor,
        [Microsoft.Maui.Controls.Picker.TextColorProperty] = CustomColors.InputFilledTextColor,
        [CustomPicker.TextDisabledColorProperty] =CustomColors.InputFilledTextDisabledColor
    };
    
    /// <summary>
    /// The focused border keeps the resting error border color, while the pressed states still
    /// switch to the hover error colors. The disabled colors match the normal variant.
    /// </summary>
    public static Style FilledPickerError => new StyleBuilder<CustomPicker>(FilledPickerBase)
    {
        [CustomPicker.BackgroundColorProperty] = CustomColors.InputFilledBackgroundErrorColor,
        [CustomPicker.BackgroundDisabledColorProperty] = CustomColors.InputFilledBackgroundDisabledColor,
        [CustomPicker.BackgroundFocusedColorProperty] = CustomColors.InputFilledBackgroundFocusedErrorColor,
        [CustomPicker.BorderModeProperty] = CustomPicker.BorderModeEnum.Normal,
        [CustomPicker.BorderColorProperty] = CustomColors.InputFilledBorderErrorColor,
        [CustomPicker.BorderDisabledColorProperty] = CustomColors.InputFilledBorderDisabledColor,
        [CustomPicker.BorderFocusedColorProperty] = CustomColors.InputFilledBorderErrorColor,
        [CustomPicker.Android_BorderPressedColorProperty] = CustomColors.InputFilledBorderHoverErrorColor,
        [CustomPicker.Android_BorderFocusedPressedColorProperty] = CustomColors.InputFilledBorderHoverFocusedErrorColor,
        [CustomPicker.ImageSourceProperty] = FilledPickerImageSource(EntryCustomFontImageSourceError),
        [Microsoft.Maui.Controls.Picker.TitleColorProperty] = CustomColors.InputFilledPlaceholderErrorColor,
        [CustomPicker.TitleDisabledColorProperty] = CustomColors.InputFilledPlaceholderDisabledColor,
        [Microsoft.Maui.Controls.Picker.TextColorProperty] = CustomColors.InputFilledTextErrorColor,
        [CustomPicker.TextDisabledColorProperty] = CustomColors.InputFilledTextDisabledColor
    };

    /// <summary>
    /// Only ElementState.Error returns FilledPickerError; every other value returns
    /// FilledPickerNormal.
    /// </summary>
    public static Style GetFilledPickerStyle(ElementState state) => state == ElementState.Error ? FilledPickerError : FilledPickerNormal;
    #endregion

    #region** FilledTimePicker **
    /// <summary>
    /// Follows the picker base but uses a corner radius of 4 and a font size of 16, where the other
    /// two bases use 6 and 14.
    /// </summary>
    private static Style FilledTimePickerBase => new StyleBuilder<CustomTimePicker>()
    {
        [CustomTimePicker.VariantProperty] = CustomTimePicker.VariantEnum.Filled,
        [CustomTimePicker.BorderWidthProperty] = 1,
        [CustomTimePicker.CornerRadiusProperty] = 4,
        [Microsoft.Maui.Controls.TimePicker.FontFamilyProperty] = "FontRoboto400",
        [Microsoft.Maui.Controls.TimePicker.FontSizeProperty] = 16,
        [Microsoft.Maui.Controls.VisualElement.HeightRequestProperty] = 43,
        [CustomTimePicker.ImageSpacingProperty] = 16,
        [CustomTimePicker.PaddingLeftProperty] = 8,
        [CustomTimePicker.PaddingRightProperty] = 8
    };

    /// <summary>
    /// Uses the same arrow-top glyph as the date picker helper, wrapped in a new
    /// CustomFontImageSource styled by the caller's style.
    /// </summary>
    private static Microsoft.Maui.Controls.ImageSource FilledTimePickerImageSource(Style style) => new CustomFontImageSource
    {
        Glyph = CustomColors.Glyph_IconArrowTop,
        FontFamily = CustomColors.FontCustomIcons,
        Style = style
    };
    #endregion

}
