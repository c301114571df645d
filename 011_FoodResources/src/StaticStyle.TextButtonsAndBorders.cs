/*
 * Defines the app's button, icon, indicator, check box and card styles as static properties whose
 * expression bodies build a new Style through StyleBuilder on every read, so no Style, shape or
 * shadow instance is shared between callers. Most button styles come from a private base that sets
 * per-state colors and usually passes DefaultButton as its parent; public Large, Medium and Small
 * properties hand that base to LargeButton, MediumButton or SmallButton. Icon styles follow the
 * same pattern with CustomFontImageSourceBase and the matching size helpers, reusing the text
 * colors of the button they pair with. Sizes and radii from _buttonTheme and _productTilesTheme
 * are read again on each access, and colors come from StaticResource.
 */
using Microsoft.Maui.Controls.Shapes;
using JalbeRa.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Helpers;

namespace Food.Resources;

public static partial class StaticStyle
{
    #region Normal Button

    /// <summary>
    /// Sets VisualElement.IsEnabledProperty to false, so any button given one of the three
    /// SecondaryButtonDisable styles is disabled by the style itself, not only drawn in disabled
    /// colors. Border width is 1 in the normal, pressed and disabled states, so the outline keeps
    /// the same thickness when the state changes. Corner rounding and radius are read from
    /// _buttonTheme each time the property is read.
    /// </summary>
    private static Style SecondaryButtonDisableBase =>
        new StyleBuilder<CustomButton>(DefaultButton)
        {
            { CustomButton.BackgroundColorProperty, StaticResource.ButtonOutlinedDarkBackgroundDisabledColor },
            { Button.BorderWidthProperty, 1d },
            { CustomButton.BorderPressedWidthProperty, 1d },
            { CustomButton.BorderDisabledWidthProperty, 1d },
            { Button.BorderColorProperty, StaticResource.ButtonOutlinedDarkBorderDisabledColor },
            { Button.FontFamilyProperty, "FontRoboto700" },
            { CustomButton.Android_HighlightColorProperty, StaticResource.ButtonOutlinedDarkHighlightColor },
            { CustomButton.RoundedCornersProperty, _buttonTheme.HasRoundedCorners },
            { Button.CornerRadiusProperty, _buttonTheme.CornerRadius },
            { CustomButton.ShadowColorProperty, StaticResource.ButtonOutlinedDarkShadowColor },
            { Button.TextColorProperty, StaticResource.ButtonOutlinedDarkForegroundDisabledColor },
            { Button.TextTransformProperty, TextTransform.None },
            {VisualElement.IsEnabledProperty, false}
        };

    /// <summary>
    /// The three sizes share one base; each call reads SecondaryButtonDisableBase again and so gets
    /// its own base instance.
    /// </summary>
    public static Style LargeSecondaryButtonDisable => LargeButton(SecondaryButtonDisableBase);
    public static Style MediumSecondaryButtonDisable => MediumButton(SecondaryButtonDisableBase);
    public static Style SmallSecondaryButtonDisable => SmallButton(SecondaryButtonDisableBase);

    /// <summary>
    /// Light text-button colors for the normal, disabled and pressed states of both background and
    /// text. TextButtonLightCustomFontImageSource below reuses the same three foreground colors, so
    /// an icon inside such a button changes color along with the text.
    /// </summary>
    private static Style TextButtonLightBase =>
        new StyleBuilder<CustomButton>(DefaultButton)
        {
            { CustomButton.Android_HighlightColorProperty, StaticResource.ButtonTextLightHighlightColor },
            { VisualElement.BackgroundColorProperty, StaticResource.ButtonTextLightBackgroundColor },
            { CustomButton.BackgroundDisabledColorProperty, StaticResource.ButtonTextLightBackgroundDisabledColor },
            { CustomButton.BackgroundPressedColorProperty, StaticResource.ButtonTextLightBackgroundPressedColor },
            { CustomButton.ShadowColorProperty, StaticResource.ButtonTextLightShadowColor },
            { Button.TextColorProperty, StaticResource.ButtonTextLightForegroundColor },
            { CustomButton.TextDisabledColorProperty, StaticResource.ButtonTextLightForegroundDisabledColor },
            { CustomButton.TextPressedColorProperty, StaticResource.ButtonTextLightForegroundPressedColor },
            { Button.TextTransformProperty, TextTransform.None }
        };

    public static Style LargeTextButtonLight => LargeButton(TextButtonLightBase);
    public static Style MediumTextButtonLight => MediumButton(TextButtonLightBase);
    public static Style SmallTextButtonLight => SmallButton(TextButtonLightBase);

    /// <summary>
    /// Maps the button's foreground colors onto the icon: normal to Color, disabled to
    /// DisabledColor, and the pressed foreground to all three of the focused, Android pressed and
    /// Android focused-pressed colors. Changing a color in TextButtonLightBase without changing it
    /// here would let icon and text drift apart.
    /// </summary>
    private static Style TextButtonLightCustomFontImageSource =>
        new StyleBuilder<CustomFontImageSource>(CustomFontImageSourceBase)
        {
            { FontImageSource.ColorProperty, StaticResource.ButtonTextLightForegroundColor },
            { CustomFontImageSource.DisabledColorProperty, StaticResource.ButtonTextLightForegroundDisabledColor },
            { CustomFontImageSource.FocusedColorProperty, StaticResource.ButtonTextLightForegroundPressedColor },
            { CustomFontImageSource.Android_PressedColorProperty, StaticResource.ButtonTextLightForegroundPressedColor },
            { CustomFontImageSource.Android_FocusedPressedColorProperty, StaticResource.ButtonTextLightForegroundPressedColor }
        };

    /// <summary>
    /// Same pairing as the button sizes: the large icon style goes with LargeTextButtonLight, and
    /// so on for medium and small.
    /// </summary>
    public static Style LargeTextButtonLightCustomFontImageSource =>
        LargeButtonCustomFontImageSource(TextButtonLightCustomFontImageSource);

    public static Style MediumTextButtonLightCustomFontImageSource =>
        MediumButtonCustomFontImageSource(TextButtonLightCustomFontImageSource);

    public static Style SmallTextButtonLightCustomFontImageSource =>
        SmallButtonCustomFontImageSource(TextButtonLightCustomFontImageSource);

    /// <summary>
    /// Dark counterpart of TextButtonLightBase, with the same set of properties and the same
    /// DefaultButton parent; only the StaticResource color group differs.
    /// </summary>
    private static Style TextButtonDarkBase =>
        new StyleBuilder<CustomButton>(DefaultButton)
        {
            { CustomButton.Android_HighlightColorProperty, StaticResource.ButtonTextDarkHighlightColor },
            { VisualElement.BackgroundColorProperty, StaticResource.ButtonTextDarkBackgroundColor },
            { CustomButton.BackgroundDisabledColorProperty, StaticResource.ButtonTextDarkBackgroundDisabledColor },
            { CustomButton.BackgroundPressedColorProperty, StaticResource.ButtonTextDarkBackgroundPressedColor },
            { CustomButton.ShadowColorProperty, StaticResource.ButtonTextDarkShadowColor },
            { Button.TextColorProperty, StaticResource.ButtonTextDarkForegroundColor },
            { CustomButton.TextDisabledColorProperty, StaticResource.ButtonTextDarkForegroundDisabledColor },
            { CustomButton.TextPressedColorProperty, StaticResource.ButtonTextDarkForegroundPressedColor },
            { Button.TextTransformProperty, TextTransform.None }
        };

    public static Style LargeTextButtonDark => LargeButton(TextButtonDarkBase);
    public static Style MediumTextButtonDark => MediumButton(TextButtonDarkBase);
    public static Style SmallTextButtonDark => SmallButton(TextButtonDarkBase);

    /// <summary>
    /// Dark counterpart of the light icon style; the pressed foreground is again used for the
    /// focused, pressed and focused-pressed states.
    /// </summary>
    private static Style TextButtonDarkCustomFontImageSource =>
        new StyleBuilder<CustomFontImageSource>(CustomFontImageSourceBase)
        {
            { FontImageSource.ColorProperty, StaticResource.ButtonTextDarkForegroundColor },
            { CustomFontImageSource.DisabledColorProperty, StaticResource.ButtonTextDarkForegroundDisabledColor },
            { CustomFontImageSource.FocusedColorProperty, StaticResource.ButtonTextDarkForegroundPressedColor },
            { CustomFontImageSource.Android_PressedColorProperty, StaticResource.ButtonTextDarkForegroundPressedColor },
            { CustomFontImageSource.Android_FocusedPressedColorProperty, StaticResource.ButtonTextDarkForegroundPressedColor }
        };

    public static Style LargeTextButtonDarkCustomFontImageSource =>
        LargeButtonCustomFontImageSource(TextButtonDarkCustomFontImageSource);

    public static Style MediumTextButtonDarkCustomFontImageSource =>
        MediumButtonCustomFontImageSource(TextButtonDarkCustomFontImageSource);

    public static Style SmallTextButtonDarkCustomFontImageSource =>
        SmallButtonCustomFontImageSource(TextButtonDarkCustomFontImageSource);

    /// <summary>
    /// Built without the DefaultButton parent that the other button bases pass in, so it holds only
    /// the properties listed here before the size helpers add theirs. Background colors match
    /// TextButtonLightBase, while the text takes the general EnabledColor, DisabledLightColor and
    /// PressedLightColor instead of the text-button foreground group.
    /// </summary>
    private static Style TextDefaultColorButtonBase =>
        new StyleBuilder<CustomButton>
        {
            { CustomButton.Android_HighlightColorProperty, StaticResource.ButtonTextLightHighlightColor },
            { VisualElement.BackgroundColorProperty, StaticResource.ButtonTextLightBackgroundColor },
            { CustomButton.BackgroundDisabledColorProperty, StaticResource.ButtonTextLightBackgroundDisabledColor },
            { CustomButton.BackgroundPressedColorProperty, StaticResource.ButtonTextLightBackgroundPressedColor },
            { CustomButton.ShadowColorProperty, StaticResource.ButtonTextLightShadowColor },
            { Button.TextColorProperty, StaticResource.EnabledColor },
            { CustomButton.TextDisabledColorProperty, StaticResource.DisabledLightColor },
            { CustomButton.TextPressedColorProperty, StaticResource.PressedLightColor },
            { Button.TextTransformProperty, TextTransform.None }
        };

    public static Style LargeTextDefaultColorButton => LargeButton(TextDefaultColorButtonBase);
    public static Style MediumTextDefaultColorButton => MediumButton(TextDefaultColorButtonBase);
    public static Style SmallTextDefaultColorButton => SmallButton(TextDefaultColorButtonBase);

    #endregion Normal Button

    #region ToolbarButton

    /// <summary>
    /// Toolbar buttons draw their text with FontCustomIcons, so the button text is expected to hold
    /// icon glyphs rather than words. The corner radius is fixed at 4 and does not follow
    /// _buttonTheme, and Android minimal padding is turned off.
    /// </summary>
    private static Style ToolbarButtonBase =>
        new StyleBuilder<CustomButton>(DefaultButton)
        {
            { CustomButton.Android_HasMinimalPaddingProperty, false },
            { CustomButton.Android_HighlightColorProperty, StaticResource.ButtonToolbarHighlightColor },
            { VisualElement.BackgroundColorProperty, StaticResource.ButtonToolbarBackgroundColor },
            { CustomButton.BackgroundPressedColorProperty, StaticResource.ButtonToolbarBackgroundPressedColor },
            { CustomButton.BackgroundDisabledColorProperty, StaticResource.ButtonToolbarBackgroundDisabledColor },
            { Button.CornerRadiusProperty, 4 },
            { Button.FontFamilyProperty, StaticResource.FontCustomIcons },
            { CustomButton.ShadowColorProperty, StaticResource.ButtonToolbarShadowColor },
            { Button.TextColorProperty, StaticResource.ButtonToolbarForegroundColor },
            { CustomButton.TextPressedColorProperty, StaticResource.ButtonToolbarForegroundPressedColor },
            { CustomButton.TextDisabledColorProperty, StaticResource.ButtonToolbarForegroundDisabledColor },
            { Button.TextTransformProperty, TextTransform.None }
        };

    /// <summary>
    /// Only a large size exists for the toolbar button; it is the sole use of ToolbarButtonBase.
    /// </summary>
    public static Style ToolbarButton => LargeButton(ToolbarButtonBase);

    #endregion ToolbarButton

    #region TopMenuButton

    /// <summary>
    /// Has no DefaultButton parent and no text color; TopMenuButton adds the normal and pressed
    /// text colors. Background, highlight, disabled background and shadow are all transparent, so
    /// only BackgroundPressedColor (HoverLightColor) shows a fill. On Android the padding value is
    /// 10 above and 10 below with no side padding; on other platforms every side is 0. Elevation is
    /// set to 0 through the Android-specific property.
    /// </summary>
    private static Style BaseTopMenuButton =>
        new StyleBuilder<CustomButton>
        {
            { CustomButton.Android_HighlightColorProperty, Colors.Transparent },
            { VisualElement.BackgroundColorProperty, Colors.Transparent },
            { CustomButton.BackgroundPressedColorProperty, StaticResource.HoverLightColor },
            { CustomButton.BackgroundDisabledColorProperty, Colors.Transparent },
            { Button.ContentLayoutProperty, StaticResource.MenuButtonContentLayout },
            { Button.FontFamilyProperty, StaticResource.FontRoboto500 },
            { Button.FontSizeProperty, 14 },
            { CustomButton.ShadowColorProperty, Colors.Transparent },
            { CustomButton.TextDisabledColorProperty, StaticResource.ButtonTextLightForegroundDisabledColor },
            {
                Button.PaddingProperty,
                DeviceInfo.Platform == DevicePlatform.Android
                    ? new Thickness(0, 10, 0, 10)
                    : new Thickness()
            }, //Android has issue of  height area not clickable. Setting vertical padding stretches it to fill the height available,
            { Button.TextTransformProperty, TextTransform.None },
            { Microsoft.Maui.Controls.PlatformConfiguration.AndroidSpecific.VisualElement.ElevationProperty, 0f}
        };

    /// <summary>
    /// Completes BaseTopMenuButton with the top-menu text colors; the disabled text color comes
    /// from the base.
    /// </summary>
    public static Style TopMenuButton =>
        new StyleBuilder<CustomButton>(BaseTopMenuButton)
        {
            { Button.TextColorProperty, StaticResource.TopMenuTextColor },
            { CustomButton.TextPressedColorProperty, StaticResource.TopMenuTextPressedColor }
        };

    /// <summary>
    /// Icon size 24 with no margin. The disabled color matches the disabled text color in
    /// BaseTopMenuButton, so a disabled top-menu button greys its icon and label alike.
    /// </summary>
    private static Style TopMenuCustomFontImageSourceBase =>
        new StyleBuilder<CustomFontImageSource>
        {
            { FontImageSource.SizeProperty, 24 },
            { CustomFontImageSource.MarginProperty, new Thickness(0) },
            { CustomFontImageSource.DisabledColorProperty, StaticResource.ButtonTextLightForegroundDisabledColor }
        };

    /// <summary>
    /// The icon's normal color is CartIndicatorTextColor rather than TopMenuTextColor, while the
    /// focused, Android pressed and Android focused-pressed states all use TopMenuTextPressedColor,
    /// the same as the button's pressed text.
    /// </summary>
    public static Style TopMenuButtonCustomFontImageSource =>
        new StyleBuilder<CustomFontImageSource>(TopMenuCustomFontImageSourceBase)
        {
            { FontImageSource.ColorProperty, StaticResource.CartIndicatorTextColor },
            { CustomFontImageSource.FocusedColorProperty, StaticResource.TopMenuTextPressedColor },
            { CustomFontImageSource.Android_PressedColorProperty, StaticResource.TopMenuTextPressedColor },
            { CustomFontImageSource.Android_FocusedPressedColorProperty, StaticResource.TopMenuTextPressedColor }
        };

    #endregion

    #region Carousel Indicator

    /// <summary>
    /// The active dot is an 8-high, 28-wide bar with 4 of margin on the left and right and none
    /// above or below, so it takes 36 units of width in the row.
    /// </summary>
    public static Style CarouselActiveIndicator =>
        new StyleBuilder<Border>
        {
            { VisualElement.BackgroundColorProperty, StaticResource.PrimaryCharcoalColor },
            { VisualElement.HeightRequestProperty, 8 },
            { View.MarginProperty, new Thickness(4, 0) },
            { VisualElement.WidthRequestProperty, 28 }
        };

    /// <summary>
    /// Same height and margin as the active indicator but only 8 wide, so an inactive dot takes 16
    /// units of width; switching the style between the two keeps the row's vertical size unchanged.
    /// </summary>
    public static Style CarouselInactiveIndicator =>
        new StyleBuilder<Border>
        {
            { VisualElement.BackgroundColorProperty, StaticResource.ActiveLightColor },
            { VisualElement.WidthRequestProperty, 8 },
            { VisualElement.HeightRequestProperty, 8 },
            { View.MarginProperty, new Thickness(4, 0) }
        };

    #endregion

    #region CheckBox

    /// <summary>
    /// Sets a color for every check box state: normal, disabled, pressed, focused, hovered, checked
    /// and checked-disabled. The derived styles below change only the normal ButtonColor.
    /// </summary>
    private static Style CheckBoxBase =>
        new StyleBuilder<CustomCheckBox>
        {
            { VisualElement.BackgroundColorProperty, Colors.Transparent },
            { CustomCheckBox.ButtonColorProperty, StaticResource.CheckBoxButtonNormalColor },
            { CustomCheckBox.ButtonDisabledColorProperty, StaticResource.CheckBoxButtonDisabledColor },
            { CustomCheckBox.ButtonPressedColorProperty, StaticResource.CheckBoxButtonPressedColor },
            { CustomCheckBox.ButtonFocusedColorProperty, StaticResource.CheckBoxButtonFocusedColor },
            { CustomCheckBox.ButtonHoveredColorProperty, StaticResource.CheckBoxButtonHoveredColor },
            { CustomCheckBox.ButtonCheckedColorProperty, StaticResource.CheckBoxButtonCheckedColor },
            { CustomCheckBox.ButtonCheckedDisabledColorProperty, StaticResource.CheckBoxButtonCheckedDisabledColor }
        };

    /// <summary>
    /// Sets ButtonColor to the value CheckBoxBase already gives it, so this style looks the same as
    /// the base.
    /// </summary>
    public static Style CheckBoxNormal =>
        new StyleBuilder<CustomCheckBox>(CheckBoxBase)
        {
            { CustomCheckBox.ButtonColorProperty, StaticResource.CheckBoxButtonNormalColor }
        };

    /// <summary>
    /// Only the unchecked normal color turns to the error color; checked, pressed, hovered and
    /// disabled colors stay as in CheckBoxBase.
    /// </summary>
    public static Style CheckBoxError =>
        new StyleBuilder<CustomCheckBox>(CheckBoxBase)
        {
            { CustomCheckBox.ButtonColorProperty, StaticResource.CheckBoxButtonErrorColor }
        };

    /// <summary>
    /// Only ElementState.Error selects the error style; every other value, including any state
    /// added to the enum later, falls to the discard arm and gets CheckBoxNormal. Each call returns
    /// a newly built Style.
    /// </summary>
    public static Style GetCheckBoxStyle(ElementState state) =>
        state switch
        {
            ElementState.Error => CheckBoxError,
            _ => CheckBoxNormal
        };

    #endregion CheckBox

    #region ListItem

    /// <summary>
    /// White block with a LightStrokeColor outline, corners rounded by 8 through a RoundRectangle
    /// stroke shape, and padding 24.
    /// </summary>
    public static Style ComponentListOutlineBlock =>
        new StyleBuilder<Border>
        {
            { VisualElement.BackgroundColorProperty, StaticResource.WhiteColor },
            { Border.StrokeProperty, StaticResource.LightStrokeColor },
            {
                Border.StrokeShapeProperty, new RoundRectangle
                {
                    CornerRadius = new CornerRadius(8)
                }
            },
            { Border.PaddingProperty, 24 }
        };

    /// <summary>
    /// Corner radius, stroke thickness and shadow opacity come from _productTilesTheme, so product
    /// tiles change with the theme. The shadow radius stays fixed at 8, and the brush and offset
    /// are the shared ShadowFrame values used by the other shadow styles.
    /// </summary>
    public static Style ProductTilesBorderStyle =>
        new StyleBuilder<Border>()
        {
            {
                Border.StrokeShapeProperty,
                new RoundRectangle
                {
                    CornerRadius = new CornerRadius(_productTilesTheme.ProductTilesBorderRadius)
                }
            },
            { VisualElement.BackgroundColorProperty, StaticResource.WhiteColor },
            { Border.StrokeThicknessProperty, _productTilesTheme.ProductTilesStrokeThickness },
            { Border.StrokeProperty, StaticResource.StrokeColor },
            {
                VisualElement.ShadowProperty, new Shadow
                {
                    Brush = StaticResource.ShadowFrameShadowColor,
                    Offset = StaticResource.ShadowFrameShadowOffset,
                    Opacity = _productTilesTheme.ProductTilesShadowOpacity,
                    Radius = 8
                }
            }
        };

    /// <summary>
    /// Frame form of the product tile style, using the same theme radius, white background and
    /// shadow. The radius is cast to float, the type Frame's CornerRadius property holds, and the
    /// outline is set with BorderColor because Frame has no stroke properties.
    /// </summary>
    public static Style ProductTilesFrameStyle =>
        new StyleBuilder<Frame>()
        {
            { Frame.CornerRadiusProperty, (float)_productTilesTheme.ProductTilesBorderRadius },
            { VisualElement.BackgroundColorProperty, StaticResource.WhiteColor },
            { Frame.BorderColorProperty, StaticResource.StrokeColor },
            {
                VisualElement.ShadowProperty, new Shadow
                {
                    Brush = StaticResource.ShadowFrameShadowColor,
                    Offset = StaticResource.ShadowFrameShadowOffset,
                    Opacity = _productTilesTheme.ProductTilesShadowOpacity,
                    Radius = 8
                }
            }
        };

    /// <summary>
    /// Fixed shadow opacity of 0.16 and corner radius 8, not taken from any theme, with the shared
    /// ShadowFrame brush and offset. MembershipCardShadowStyle derives from this style.
    /// </summary>
    public static Style DefaultBorderShadowStyle =>
        new StyleBuilder<Border>()
        {
            { Border.StrokeShapeProperty, new RoundRectangle { CornerRadius = new CornerRadius(8) } },
            { VisualElement.BackgroundColorProperty, StaticResource.WhiteColor },
            {
                VisualElement.ShadowProperty, new Shadow
                {
                    Brush = StaticResource.ShadowFrameShadowColor,
                    Offset = StaticResource.ShadowFrameShadowOffset,
                    Opacity = 0.16f,
                    Radius = 8
                }
            }
        };

    /// <summary>
    /// Overrides all three properties the base sets: the radius becomes 16, the background
    /// transparent, and the shadow drops 8 units with opacity 0.25 and radius 16. As a result, a
    /// change to DefaultBorderShadowStyle does not show up on membership cards.
    /// </summary>
    public static Style MembershipCardShadowStyle =>
        new StyleBuilder<Border>(DefaultBorderShadowStyle)
        {
            { Border.StrokeShapeProperty, new RoundRectangle { CornerRadius = new CornerRadius(16) } },
            { VisualElement.BackgroundColorProperty, Colors.Transparent },
            {
                VisualElement.ShadowProperty, new Shadow
                {
                    Brush = StaticResource.ShadowFrameShadowColor,
                    Offset = new Point(0, 8),
                    Opacity = 0.25f,
                    Radius = 16
                }
            }
        };

    /// <summary>
    /// Radius 5 for both the corners and the shadow blur, with a white shadow brush at opacity 0.5
    /// moved down by 2 units, on a white background. It has no parent style.
    /// </summary>
    public static Style SimpleShadowStyle =>
        new StyleBuilder<Border>
        {
            { Border.StrokeShapeProperty, new RoundRectangle { CornerRadius = new CornerRadius(5) } },
            { VisualElement.BackgroundColorProperty, StaticResource.WhiteColor },
            {
                VisualElement.ShadowProperty, new Shadow
                {
                    Brush = StaticResource.WhiteColor,
                    Offset = new Point(0, 2),
                    Opacity = 0.5f,
                    Radius = 5
                }
            }
        };

    /// <summary>
    /// Same corners, background and shadow brush as DefaultBorderShadowStyle, but built on its own
    /// with an offset of 1 right and 5 down and opacity 0.15, so changes to the default shadow do
    /// not reach it.
    /// </summary>
    public static Style JoinProgramBorderShadowStyle =>
        new StyleBuilder<Border>()
        {
            { Border.StrokeShapeProperty, new RoundRectangle { CornerRadius = new CornerRadius(8) } },
            { VisualElement.BackgroundColorProperty, StaticResource.WhiteColor },
            {
                VisualElement.ShadowProperty, new Shadow
                {
                    Brush = StaticResource.ShadowFrameShadowColor,
                    Offset = new Point(1, 5),
                    Opacity = 0.15f,
                    Radius = 8
                }
            }
        };

    #endregion ListItem
}
