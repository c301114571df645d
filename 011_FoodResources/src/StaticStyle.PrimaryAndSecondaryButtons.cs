/*
 * Defines coupon, inline-link, primary (light, dark, disabled) and secondary (light, dark) styles
 * for CustomButton, plus matching color sets for CustomFontImageSource. Most families start from a
 * private base built with StyleBuilder on DefaultButton or CustomFontImageSourceBase, which sets
 * colors for the normal, pressed, disabled and focused states. The public Large, Medium and Small
 * members then pass that base through LargeButton, MediumButton, SmallButton or their
 * CustomFontImageSource counterparts. Coupon styles go one step further and layer their colors
 * over the finished primary styles, so they keep primary size and shape; every member is
 * expression-bodied, so each read builds a new Style chain.
 */
using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Resources
{
    public static partial class StaticStyle
    {
        #region Custom Style Coupon

        /// <summary>
        /// Sets only five properties on top of baseStyle: the background, the pressed background
        /// and the normal, disabled and pressed text colors. Everything else, including font,
        /// corners, shadow and the disabled background, is left to whatever baseStyle sets. For
        /// example, LargeCouponButtonLight passes LargePrimaryButtonLight, so it keeps the large
        /// primary geometry and shows coupon-light colors instead of contained-light ones.
        /// </summary>
        static Style LightCouponButton(Style baseStyle) => new StyleBuilder<CustomButton>(baseStyle)
        {
            [CustomButton.BackgroundColorProperty] = StaticResource.ButtonCouponLightBackgroundColor,
            [CustomButton.BackgroundPressedColorProperty] = StaticResource.ButtonCouponLightBackgroundPressedColor,
            [CustomButton.TextColorProperty] = StaticResource.ButtonCouponLightForegroundColor,
            [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonCouponLightForegroundDisabledColor,
            [CustomButton.TextPressedColorProperty] = StaticResource.ButtonCouponLightForegroundPressedColor,
        };

        /// <summary>
        /// Each size uses the primary light style of the same size as its base, so a change to
        /// primary sizing or corner radius also reaches these coupon buttons.
        /// </summary>
        public static Style LargeCouponButtonLight => LightCouponButton(LargePrimaryButtonLight);
        public static Style MediumCouponButtonLight => LightCouponButton(MediumPrimaryButtonLight);
        public static Style SmallCouponButtonLight => LightCouponButton(SmallPrimaryButtonLight);

        /// <summary>
        /// Same five properties as LightCouponButton, filled from the dark coupon resources; the
        /// public sizes below wrap the primary dark styles.
        /// </summary>
        static Style DarkCouponButton(Style baseStyle) => new StyleBuilder<CustomButton>(baseStyle)
        {
            [CustomButton.BackgroundColorProperty] = StaticResource.ButtonCouponDarkBackgroundColor,
            [CustomButton.BackgroundPressedColorProperty] = StaticResource.ButtonCouponDarkBackgroundPressedColor,
            [CustomButton.TextColorProperty] = StaticResource.ButtonCouponDarkForegroundColor,
            [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonCouponDarkForegroundDisabledColor,
            [CustomButton.TextPressedColorProperty] = StaticResource.ButtonCouponDarkForegroundPressedColor,
        };

        /// <summary>
        /// Large, medium and small map one-to-one onto the primary dark sizes, so dark coupon
        /// buttons inherit the dark primary shadow and disabled background.
        /// </summary>
        public static Style LargeCouponButtonDark => DarkCouponButton(LargePrimaryButtonDark);
        public static Style MediumCouponButtonDark => DarkCouponButton(MediumPrimaryButtonDark);
        public static Style SmallCouponButtonDark => DarkCouponButton(SmallPrimaryButtonDark);

        #region -- with custom font image source

        /// <summary>
        /// Icon colors for a dark coupon button. The normal and focused colors both use the plain
        /// dark coupon foreground, and both Android pressed states use the pressed foreground.
        /// These are the same resources DarkCouponButton uses for text, so an icon and its label
        /// shift together on press or disable.
        /// </summary>
        public static Style CouponButtonDarkImageSource(Style baseStyle) => new StyleBuilder<CustomFontImageSource>(baseStyle)
        {
            [CustomFontImageSource.ColorProperty] = StaticResource.ButtonCouponDarkForegroundColor,
            [CustomFontImageSource.DisabledColorProperty] = StaticResource.ButtonCouponDarkForegroundDisabledColor,
            [CustomFontImageSource.FocusedColorProperty] = StaticResource.ButtonCouponDarkForegroundColor,
            [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.ButtonCouponDarkForegroundPressedColor,
            [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.ButtonCouponDarkForegroundPressedColor,
        };

        /// <summary>
        /// The bases are the primary dark image-source styles, which already went through the
        /// size-specific image-source helpers; only the colors are replaced here.
        /// </summary>
        public static Style LargeCouponButtonDarkImageSource => CouponButtonDarkImageSource(LargePrimaryButtonDarkCustomFontImageSource);
        public static Style MediumCouponButtonDarkImageSource => CouponButtonDarkImageSource(MediumPrimaryButtonDarkCustomFontImageSource);
        public static Style SmallCouponButtonDarkImageSource => CouponButtonDarkImageSource(SmallPrimaryButtonDarkCustomFontImageSource);
		
        /// <summary>
        /// Light counterpart of CouponButtonDarkImageSource, mirroring LightCouponButton's text
        /// colors for the icon: normal and focused use the plain foreground, and both pressed
        /// states use the pressed foreground.
        /// </summary>
        static Style CouponButtonLightImageSource(Style baseStyle) => new StyleBuilder<CustomFontImageSource>(baseStyle)
        {
            [CustomFontImageSource.ColorProperty] = StaticResource.ButtonCouponLightForegroundColor,
            [CustomFontImageSource.DisabledColorProperty] = StaticResource.ButtonCouponLightForegroundDisabledColor,
            [CustomFontImageSource.FocusedColorProperty] = StaticResource.ButtonCouponLightForegroundColor,
            [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.ButtonCouponLightForegroundPressedColor,
            [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.ButtonCouponLightForegroundPressedColor,
        };

        /// <summary>
        /// Each size wraps the primary light image-source style of the same size.
        /// </summary>
        public static Style LargeCouponButtonLightImageSource => CouponButtonLightImageSource(LargePrimaryButtonLightCustomFontImageSource);
        public static Style MediumCouponButtonLightImageSource => CouponButtonLightImageSource(MediumPrimaryButtonLightCustomFontImageSource);
        public static Style SmallCouponButtonLightImageSource => CouponButtonLightImageSource(SmallPrimaryButtonLightCustomFontImageSource);
		
        #endregion

        #endregion

        #region -- Inline Link --

        /// <summary>
        /// Shared base for text-style links and has no base style of its own. All three background
        /// states, the shadow and the Android highlight are transparent, padding is zero and the
        /// text is underlined, so only underlined text is drawn. Minimum width and height are both
        /// _buttonMediumHeight, so even a one-character link keeps at least that square as its tap
        /// area. Text colors are left to the light and dark variants below.
        /// </summary>
        static Style InlineLinkButton => new StyleBuilder<CustomButton>
        {
            [CustomButton.BackgroundColorProperty] = Colors.Transparent,
            [CustomButton.BackgroundPressedColorProperty] = Colors.Transparent,
            [CustomButton.BackgroundDisabledColorProperty] = Colors.Transparent,
            [Button.FontFamilyProperty] = StaticResource.FontSmallButtons,
            [Button.FontSizeProperty] = _buttonMediumFontSize,
            [VisualElement.MinimumWidthRequestProperty] = _buttonMediumHeight,
            [VisualElement.MinimumHeightRequestProperty] = _buttonMediumHeight,
            [Button.PaddingProperty] = new Thickness(0),
            [CustomButton.ShadowColorProperty] = Colors.Transparent,
            [CustomButton.TextUnderlinedProperty] = true,
            [Button.TextTransformProperty] = TextTransform.None,
            [View.VerticalOptionsProperty] = LayoutOptions.CenterAndExpand,
            [CustomButton.Android_HighlightColorProperty] = Colors.Transparent,
            [CustomButton.Android_HasMinimalPaddingProperty] = false,
        };

        /// <summary>
        /// Adds only the normal, pressed and disabled text colors on InlineLinkButton. Because
        /// InlineLinkButton is a property, each read of this style also builds a fresh base.
        /// </summary>
        public static Style InlineLinkLightButton => new StyleBuilder<CustomButton>(InlineLinkButton)
        {
            [Button.TextColorProperty] = StaticResource.ButtonLinkLightForegroundColor,
            [CustomButton.TextPressedColorProperty] = StaticResource.ButtonLinkLightForegroundPressedColor,
            [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonLinkLightForegroundDisabledColor,
        };

        /// <summary>
        /// Icon colors for a light link, built without a base style, so the zero margin is set here
        /// rather than inherited. Unlike the primary and secondary image sources, the focused color
        /// uses the pressed foreground, not the normal one.
        /// </summary>
        public static Style InlineLinkButtonCustomFontImageSource => new StyleBuilder<CustomFontImageSource>
        {
            [CustomFontImageSource.ColorProperty] = StaticResource.ButtonLinkLightForegroundColor,
            [CustomFontImageSource.DisabledColorProperty] = StaticResource.ButtonLinkLightForegroundDisabledColor,
            [CustomFontImageSource.FocusedColorProperty] = StaticResource.ButtonLinkLightForegroundPressedColor,
            [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.ButtonLinkLightForegroundPressedColor,
            [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.ButtonLinkLightForegroundPressedColor,
            [CustomFontImageSource.MarginProperty] = new Thickness(0),
        };

        /// <summary>
        /// Dark variant of the link; apart from the text color trio it shares every setting of
        /// InlineLinkButton with the light one.
        /// </summary>
        public static Style InlineLinkDarkButton => new StyleBuilder<CustomButton>(InlineLinkButton)
        {
            [Button.TextColorProperty] = StaticResource.ButtonLinkDarkForegroundColor,
            [CustomButton.TextPressedColorProperty] = StaticResource.ButtonLinkDarkForegroundPressedColor,
            [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonLinkDarkForegroundDisabledColor,
        };

        /// <summary>
        /// Dark link icon colors, following the same pattern as the light one: focused and both
        /// Android pressed states use the pressed foreground, and the margin is zero.
        /// </summary>
        public static Style InlineLinkDarkButtonCustomFontImageSource => new StyleBuilder<CustomFontImageSource>
        {
            [CustomFontImageSource.ColorProperty] = StaticResource.ButtonLinkDarkForegroundColor,
            [CustomFontImageSource.DisabledColorProperty] = StaticResource.ButtonLinkDarkForegroundDisabledColor,
            [CustomFontImageSource.FocusedColorProperty] = StaticResource.ButtonLinkDarkForegroundPressedColor,
            [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.ButtonLinkDarkForegroundPressedColor,
            [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.ButtonLinkDarkForegroundPressedColor,
            [CustomFontImageSource.MarginProperty] = new Thickness(0),
        };
        #endregion

        #region -- Primary Light --

        /// <summary>
        /// Filled (contained) colors for light screens, layered on DefaultButton. Shape comes from
        /// _buttonTheme.HasRoundedCorners and _buttonTheme.CornerRadius, so changing the theme
        /// reshapes the primary, disabled and secondary styles in this file together. No size
        /// properties are set here; the size is added by passing this base to the helpers below.
        /// </summary>
        static Style PrimaryButtonLightBase => new StyleBuilder<CustomButton>(DefaultButton)
        {
            [CustomButton.BackgroundColorProperty] = StaticResource.ButtonContainedLightBackgroundColor,
            [CustomButton.BackgroundPressedColorProperty] = StaticResource.ButtonContainedLightBackgroundPressedColor,
            [CustomButton.BackgroundDisabledColorProperty] = StaticResource.ButtonContainedLightBackgroundDisabledColor,
            [Button.FontFamilyProperty] = _buttonFontFamily,
            [CustomButton.Android_HighlightColorProperty] = StaticResource.ButtonContainedLightHighlightColor,
            [CustomButton.RoundedCornersProperty] = _buttonTheme.HasRoundedCorners,
            [CustomButton.CornerRadiusProperty] = _buttonTheme.CornerRadius,
            [CustomButton.ShadowColorProperty] = StaticResource.ButtonContainedLightShadowColor,
            [Button.TextColorProperty] = StaticResource.ButtonContainedLightForegroundColor,
            [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonContainedLightForegroundDisabledColor,
            [CustomButton.TextPressedColorProperty] = StaticResource.ButtonContainedLightForegroundPressedColor,
            [Button.TextTransformProperty] = TextTransform.None,
        };

        /// <summary>
        /// Each size calls its helper with a newly built PrimaryButtonLightBase, so the three
        /// public styles never share a base instance. These three are also the bases of the light
        /// coupon buttons.
        /// </summary>
        public static Style LargePrimaryButtonLight => LargeButton(PrimaryButtonLightBase);
        public static Style MediumPrimaryButtonLight => MediumButton(PrimaryButtonLightBase);
        public static Style SmallPrimaryButtonLight => SmallButton(PrimaryButtonLightBase);

        /// <summary>
        /// Icon colors matching the contained-light text colors, layered on
        /// CustomFontImageSourceBase. Focused reuses the normal foreground; both Android pressed
        /// states use the pressed foreground.
        /// </summary>
        static Style PrimaryButtonLightCustomFontImageSource => new StyleBuilder<CustomFontImageSource>(CustomFontImageSourceBase)
        {
            [CustomFontImageSource.ColorProperty] = StaticResource.ButtonContainedLightForegroundColor,
            [CustomFontImageSource.DisabledColorProperty] = StaticResource.ButtonContainedLightForegroundDisabledColor,
            [CustomFontImageSource.FocusedColorProperty] = StaticResource.ButtonContainedLightForegroundColor,
            [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.ButtonContainedLightForegroundPressedColor,
            [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.ButtonContainedLightForegroundPressedColor,
        };

        /// <summary>
        /// The image-source size helpers receive the color-only style above, so color and size are
        /// set in separate layers.
        /// </summary>
        public static Style LargePrimaryButtonLightCustomFontImageSource => LargeButtonCustomFontImageSource(PrimaryButtonLightCustomFontImageSource);
        public static Style MediumPrimaryButtonLightCustomFontImageSource => MediumButtonCustomFontImageSource(PrimaryButtonLightCustomFontImageSource);
        public static Style SmallPrimaryButtonLightCustomFontImageSource => SmallButtonCustomFontImageSource(PrimaryButtonLightCustomFontImageSource);

        #endregion

        #region -- Primary Dark --

        /// <summary>
        /// Same layout as PrimaryButtonLightBase with the contained-dark resources. One difference:
        /// the Android highlight is transparent here, while the light base uses
        /// ButtonContainedLightHighlightColor.
        /// </summary>
        static Style PrimaryButtonDarkBase => new StyleBuilder<CustomButton>(DefaultButton)
        {
            [CustomButton.BackgroundColorProperty] = StaticResource.ButtonContainedDarkBackgroundColor,
            [CustomButton.BackgroundPressedColorProperty] = StaticResource.ButtonContainedDarkBackgroundPressedColor,
            [CustomButton.BackgroundDisabledColorProperty] = StaticResource.ButtonContainedDarkBackgroundDisabledColor,
            [Button.FontFamilyProperty] = _buttonFontFamily,
            [CustomButton.Android_HighlightColorProperty] = Colors.Transparent,
            [CustomButton.RoundedCornersProperty] = _buttonTheme.HasRoundedCorners,
            [CustomButton.CornerRadiusProperty] = _buttonTheme.CornerRadius,
            [CustomButton.ShadowColorProperty] = StaticResource.ButtonContainedDarkShadowColor,
            [Button.TextColorProperty] = StaticResource.ButtonContainedDarkForegroundColor,
            [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonContainedDarkForegroundDisabledColor,
            [CustomButton.TextPressedColorProperty] = StaticResource.ButtonContainedDarkForegroundPressedColor,
            [Button.TextTransformProperty] = TextTransform.None,
        };

        /// <summary>
        /// These three are also the bases of the dark coupon buttons, so changes here show up there
        /// too.
        /// </summary>
        public static Style LargePrimaryButtonDark => LargeButton(PrimaryButtonDarkBase);
        public static Style MediumPrimaryButtonDark => MediumButton(PrimaryButtonDarkBase);
        public static Style SmallPrimaryButtonDark => SmallButton(PrimaryButtonDarkBase);

        /// <summary>
        /// Icon colors matching the contained-dark text colors; the pattern is the same as the
        /// light version: focused equals normal, and the pressed states use the pressed foreground.
        /// </summary>
        static Style PrimaryButtonDarkCustomFontImageSource => new StyleBuilder<CustomFontImageSource>(CustomFontImageSourceBase)
        {
            [CustomFontImageSource.ColorProperty] = StaticResource.ButtonContainedDarkForegroundColor,
            [CustomFontImageSource.DisabledColorProperty] = StaticResource.ButtonContainedDarkForegroundDisabledColor,
            [CustomFontImageSource.FocusedColorProperty] = StaticResource.ButtonContainedDarkForegroundColor,
            [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.ButtonContainedDarkForegroundPressedColor,
            [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.ButtonContainedDarkForegroundPressedColor,
        };

        /// <summary>
        /// Each size is also the base for the dark coupon image-source style of the same size.
        /// </summary>
        public static Style LargePrimaryButtonDarkCustomFontImageSource => LargeButtonCustomFontImageSource(PrimaryButtonDarkCustomFontImageSource);
        public static Style MediumPrimaryButtonDarkCustomFontImageSource => MediumButtonCustomFontImageSource(PrimaryButtonDarkCustomFontImageSource);
        public static Style SmallPrimaryButtonDarkCustomFontImageSource => SmallButtonCustomFontImageSource(PrimaryButtonDarkCustomFontImageSource);

        #endregion

        #region -- Primary Disable State --

        /// <summary>
        /// Sets IsEnabled to false through the style, so a button using it is disabled by the style
        /// alone, not only drawn as disabled. Only the normal background and text color are set,
        /// and both come from the contained-light disabled resources. The highlight and shadow also
        /// come from the light family, so this state has no dark variant.
        /// </summary>
        static Style PrimaryButtonDisableBase => new StyleBuilder<CustomButton>(DefaultButton)
        {
            [CustomButton.BackgroundColorProperty] = StaticResource.ButtonContainedLightBackgroundDisabledColor,
            [Button.FontFamilyProperty] = _buttonFontFamily,
            [CustomButton.Android_HighlightColorProperty] = StaticResource.ButtonContainedLightHighlightColor,
            [CustomButton.RoundedCornersProperty] = _buttonTheme.HasRoundedCorners,
            [CustomButton.CornerRadiusProperty] = _buttonTheme.CornerRadius,
            [CustomButton.ShadowColorProperty] = StaticResource.ButtonContainedLightShadowColor,
            [Button.TextColorProperty] = StaticResource.ButtonContainedLightForegroundDisabledColor,
            [Button.TextTransformProperty] = TextTransform.None,
            [VisualElement.IsEnabledProperty] = false,
        };

        /// <summary>
        /// Sized the same way as the enabled primary buttons, so a disabled button keeps the
        /// dimensions of the enabled button it stands in for.
        /// </summary>
        public static Style LargePrimaryButtonDisable => LargeButton(PrimaryButtonDisableBase);
        public static Style MediumPrimaryButtonDisable => MediumButton(PrimaryButtonDisableBase);
        public static Style SmallPrimaryButtonDisable => SmallButton(PrimaryButtonDisableBase);

        #endregion

        #region -- Secondary Light --

        /// <summary>
        /// Outlined style for light screens. The border width is 1 in the normal, pressed and
        /// disabled states, so only the border color changes between states, not the button's
        /// outline thickness. The font family is the fixed name "FontRoboto700" rather than
        /// _buttonFontFamily, so a change to _buttonFontFamily does not reach secondary buttons.
        /// Corner shape still follows _buttonTheme.
        /// </summary>
        static Style SecondaryButtonLightBase => new StyleBuilder<CustomButton>(DefaultButton)
        {
            [CustomButton.BackgroundColorProperty] = StaticResource.ButtonOutlinedLightBackgroundColor,
            [CustomButton.BackgroundPressedColorProperty] = StaticResource.ButtonOutlinedLightBackgroundPressedColor,
            [CustomButton.BackgroundDisabledColorProperty] = StaticResource.ButtonOutlinedLightBackgroundDisabledColor,
            [Button.BorderWidthProperty] = 1d,
            [CustomButton.BorderPressedWidthProperty] = 1d,
            [CustomButton.BorderDisabledWidthProperty] = 1d,
            [Button.BorderColorProperty] = StaticResource.ButtonOutlinedLightBorderColor,
            [CustomButton.BorderPressedColorProperty] = StaticResource.ButtonOutlinedLightBorderPressedColor,
            [CustomButton.BorderDisabledColorProperty] = StaticResource.ButtonOutlinedLightBorderDisabledColor,
            [Button.FontFamilyProperty] = "FontRoboto700",
            [CustomButton.Android_HighlightColorProperty] = StaticResource.ButtonOutlinedLightHighlightColor,
            [CustomButton.RoundedCornersProperty] = _buttonTheme.HasRoundedCorners,
            [CustomButton.CornerRadiusProperty] = _buttonTheme.CornerRadius,
            [CustomButton.ShadowColorProperty] = StaticResource.ButtonOutlinedLightShadowColor,
            [Button.TextColorProperty] = StaticResource.ButtonOutlinedLightForegroundColor,
            [CustomButton.TextPressedColorProperty] = StaticResource.ButtonOutlinedLightForegroundPressedColor,
            [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonOutlinedLightForegroundDisabledColor,
            [Button.TextTransformProperty] = TextTransform.None,
        };

        /// <summary>
        /// Same size helpers as the primary buttons, so a primary and a secondary button of the
        /// same size have matching dimensions.
        /// </summary>
        public static Style LargeSecondaryButtonLight => LargeButton(SecondaryButtonLightBase);
        public static Style MediumSecondaryButtonLight => MediumButton(SecondaryButtonLightBase);
        public static Style SmallSecondaryButtonLight => SmallButton(SecondaryButtonLightBase);

        /// <summary>
        /// Icon colors matching the outlined-light text colors. Focused uses the normal foreground,
        /// and both Android pressed states use the pressed foreground.
        /// </summary>
        static Style SecondaryButtonLightCustomFontImageSource => new StyleBuilder<CustomFontImageSource>(CustomFontImageSourceBase)
        {
            [CustomFontImageSource.ColorProperty] = StaticResource.ButtonOutlinedLightForegroundColor,
            [CustomFontImageSource.DisabledColorProperty] = StaticResource.ButtonOutlinedLightForegroundDisabledColor,
            [CustomFontImageSource.FocusedColorProperty] = StaticResource.ButtonOutlinedLightForegroundColor,
            [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.ButtonOutlinedLightForegroundPressedColor,
            [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.ButtonOutlinedLightForegroundPressedColor,
        };

        /// <summary>
        /// Each size wraps a newly built SecondaryButtonLightCustomFontImageSource through the
        /// matching image-source size helper.
        /// </summary>
        public static Style LargeSecondaryButtonLightCustomFontImageSource => LargeButtonCustomFontImageSource(SecondaryButtonLightCustomFontImageSource);
        public static Style MediumSecondaryButtonLightCustomFontImageSource => MediumButtonCustomFontImageSource(SecondaryButtonLightCustomFontImageSource);
        public static Style SmallSecondaryButtonLightCustomFontImageSource => SmallButtonCustomFontImageSource(SecondaryButtonLightCustomFontImageSource);

        #endregion

        #region -- Secondary Dark --

        /// <summary>
        /// Dark outlined counterpart of SecondaryButtonLightBase. It has the same 1-unit border in
        /// every state, the same fixed font name and the same theme-driven corners, with the
        /// outlined-dark resources for every color.
        /// </summary>
        static Style SecondaryButtonDarkBase => new StyleBuilder<CustomButton>(DefaultButton)
        {
            [CustomButton.BackgroundColorProperty] = StaticResource.ButtonOutlinedDarkBackgroundColor,
            [CustomButton.BackgroundPressedColorProperty] = StaticResource.ButtonOutlinedDarkBackgroundPressedColor,
            [CustomButton.BackgroundDisabledColorProperty] = StaticResource.ButtonOutlinedDarkBackgroundDisabledColor,
            [Button.BorderWidthProperty] = 1d,
            [CustomButton.BorderPressedWidthProperty] = 1d,
            [CustomButton.BorderDisabledWidthProperty] = 1d,
            [Button.BorderColorProperty] = StaticResource.ButtonOutlinedDarkBorderColor,
            [CustomButton.BorderPressedColorProperty] = StaticResource.ButtonOutlinedDarkBorderPressedColor,
            [CustomButton.BorderDisabledColorProperty] = StaticResource.ButtonOutlinedDarkBorderDisabledColor,
            [Button.FontFamilyProperty] = "FontRoboto700",
            [CustomButton.Android_HighlightColorProperty] = StaticResource.ButtonOutlinedDarkHighlightColor,
            [CustomButton.RoundedCornersProperty] = _buttonTheme.HasRoundedCorners,
            [CustomButton.CornerRadiusProperty] = _buttonTheme.CornerRadius,
            [CustomButton.ShadowColorProperty] = StaticResource.ButtonOutlinedDarkShadowColor,
            [Button.TextColorProperty] = StaticResource.ButtonOutlinedDarkForegroundColor,
            [CustomButton.TextPressedColorProperty] = StaticResource.ButtonOutlinedDarkForegroundPressedColor,
            [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonOutlinedDarkForegroundDisabledColor,
            [Button.TextTransformProperty] = TextTransform.None,
        };

        /// <summary>
        /// Large, medium and small wrap a newly built dark secondary base through the shared size
        /// helpers.
        /// </summary>
        public static Style LargeSecondaryButtonDark => LargeButton(SecondaryButtonDarkBase);
        public static Style MediumSecondaryButtonDark => MediumButton(SecondaryButtonDarkBase);
        public static Style SmallSecondaryButtonDark => SmallButton(SecondaryButtonDarkBase);

        /// <summary>
        /// Icon colors matching the outlined-dark text colors, with the same focused and pressed
        /// mapping as the light secondary icon style.
        /// </summary>
        static Style SecondaryButtonDarkCustomFontImageSource => new StyleBuilder<CustomFontImageSource>(CustomFontImageSourceBase)
        {
            [CustomFontImageSource.ColorProperty] = StaticResource.ButtonOutlinedDarkForegroundColor,
            [CustomFontImageSource.DisabledColorProperty] = StaticResource.ButtonOutlinedDarkForegroundDisabledColor,
            [CustomFontImageSource.FocusedColorProperty] = StaticResource.ButtonOutlinedDarkForegroundColor,
            [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.ButtonOutlinedDarkForegroundPressedColor,
            [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.ButtonOutlinedDarkForegroundPressedColor,
        };

        /// <summary>
        /// Each size wraps a newly built SecondaryButtonDarkCustomFontImageSource through the
        /// matching image-source size helper, completing the dark secondary set.
        /// </summary>
        public static Style LargeSecondaryButtonDarkCustomFontImageSource => LargeButtonCustomFontImageSource(SecondaryButtonDarkCustomFontImageSource);
        public static Style MediumSecondaryButtonDarkCustomFontImageSource => MediumButtonCustomFontImageSource(SecondaryButtonDarkCustomFontImageSource);
        public static Style SmallSecondaryButtonDarkCustomFontImageSource => SmallButtonCustomFontImageSource(SecondaryButtonDarkCustomFontImageSource);

        #endregion
    }
}
