/*
 * Builds the app's shared MAUI Style objects in code: button, toolbar, bottom-menu, chip and
 * icon-source styles, plus pass-throughs to injected theme services. Each style is a getter that
 * creates a StyleBuilder and fills it with BindableProperty setters, so every read returns a new
 * Style. Specialised styles take a base style: public entries such as ToolbarIconButton pass a
 * shared base getter into a private helper that adds size and font setters. Colors and fonts come
 * from StaticResource, and theme-dependent values come from DependencyService. Those theme
 * services must therefore be registered before any theme-backed style is first read.
 */
using Font = Microsoft.Maui.Font;
using FontWeight = Microsoft.Maui.FontWeight;
using JalbeRa.Controls;
using JalbeRa.Helpers;
using Food.Resources.Theme;
using Food.Services;

namespace Food.Resources
{
    public static partial class StaticStyle
    {
        #region Constants

        /// <summary>
        /// Button sizing scale: large is font 18 and height 60, medium is font 15 and height 40,
        /// small is font 13 and height 32. The Large/Medium/SmallButton helpers apply these,
        /// RoundActionButton reuses the small height for both sides, and the corner radius of 4
        /// feeds the shared toolbar base.
        /// </summary>
        private const double _buttonCornerRadius = 4;
        private const double _buttonLargeFontSize = 18;
        private const double _buttonMediumFontSize = 15;
        private const double _buttonSmallFontSize = 13;
        private const double _buttonLargeHeight = 60;
        private const double _buttonMediumHeight = 40;
        private const double _buttonSmallHeight = 32;

        /// <summary>
        /// The first value on iOS, the second elsewhere.
        /// </summary>
        private static T OnPlatform<T>(T iOS, T android) => DeviceInfo.Platform == DevicePlatform.iOS ? iOS : android;

        #endregion

        #region Properties

        #region Base styles

        /// <summary>
        /// Pass-through to the anonymous loyalty dashboard theme; the service is resolved again on
        /// every read, so a different registered implementation changes what later reads return.
        /// </summary>
        public static Style HeaderStackLayoutStyle => _loyaltyDashboard_AnonymousTheme.HeaderStackLayoutStyle;

        public static Style LoyaltyHeaderLogoStyle => _loyaltyDashboard_AnonymousTheme.HeaderLogoStyle;
        /// <summary>
        /// Each of these private theme accessors calls DependencyService.Get on every access
        /// instead of caching the result. Any style that reads one of them depends on that
        /// interface being registered by the time the style is built.
        /// </summary>
        private static IButtonTheme _buttonTheme => DependencyService.Get<IButtonTheme>();
        private static IOffersView_HeaderTheme _offersView_HeaderTheme => DependencyService.Get<IOffersView_HeaderTheme>();

        private static ILoyaltyDashboard_AnonymousTheme _loyaltyDashboard_AnonymousTheme => DependencyService.Get<ILoyaltyDashboard_AnonymousTheme>();
        private static IReceiptsViewTheme _receiptsViewTheme =>  DependencyService.Get<IReceiptsViewTheme>();

        /// <summary>
        /// Exposes the receipts theme's edit-icon string directly, so callers get whatever glyph or
        /// path the registered theme supplies.
        /// </summary>
        public static string EditAddressAndPhoneNumbersIcon => _receiptsViewTheme.EditAddressAndPhoneNumbersIcon;
        private static ISearchBarTheme _searchBarTheme => DependencyService.Get<ISearchBarTheme>();
        private static IProductTilesTheme _productTilesTheme => DependencyService.Get<IProductTilesTheme>();
		private static IAislesTheme _aislesTheme => DependencyService.Get<IAislesTheme>();
		/// <summary>
		/// The aisles theme supplies both the skeleton style and the RoundRectangle shape used for
		/// aisle button borders; AislesCustomButtonStyle below reads a corner radius from the same
		/// theme.
		/// </summary>
		public static Style AislesSkeletonStyle => _aislesTheme.AislesSkeletonStyle;
        public static Microsoft.Maui.Controls.Shapes.RoundRectangle AisleButtonBorderRoundRectangle => _aislesTheme.AisleButtonBorderRoundRectangle;
		private static IMapTheme _mapTheme => DependencyService.Get<IMapTheme>();        
       
        #endregion

        #region Toolbar

        /// <summary>
        /// Shared toolbar palette: normal, pressed and disabled background and text colors, shadow,
        /// highlight, corner radius 4 and no text casing. ToolbarIconButton, ToolbarTextButton and
        /// ActionIconButton each receive a fresh instance of it as their base.
        /// </summary>
        private static Style ActionTransparentButtonBase =>
            new StyleBuilder<CustomButton>
            {
                [CustomButton.Android_HighlightColorProperty] = StaticResource.ButtonToolbarHighlightColor,
                [VisualElement.BackgroundColorProperty] = StaticResource.ButtonToolbarBackgroundColor,
                [CustomButton.BackgroundDisabledColorProperty] = StaticResource.ButtonToolbarBackgroundDisabledColor,
                [CustomButton.BackgroundPressedColorProperty] = StaticResource.ButtonToolbarBackgroundPressedColor,
                [Button.CornerRadiusProperty] = _buttonCornerRadius,
                [CustomButton.ShadowColorProperty] = StaticResource.ButtonToolbarShadowColor,
                [Button.TextColorProperty] = StaticResource.ButtonToolbarForegroundColor,
                [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonToolbarForegroundDisabledColor,
                [CustomButton.TextPressedColorProperty] = StaticResource.ButtonToolbarForegroundPressedColor,
                [Button.TextTransformProperty] = TextTransform.None,
            };

        /// <summary>
        /// Icon-font action button at a fixed 40 by 40 (24 + 8 + 8 = 40 on each side) with glyph
        /// size 22; it keeps the base's corner radius and padding.
        /// </summary>
        private static Style ActionIconButtonBase(Style baseStyle) =>
            new StyleBuilder<CustomButton>(baseStyle)
            {
                [Button.FontSizeProperty] = 22,
                [Button.FontFamilyProperty] = StaticResource.FontCustomIcons,
                [VisualElement.HeightRequestProperty] = 24 + 8 + 8,
                [VisualElement.WidthRequestProperty] = 24 + 8 + 8,
            };

        /// <summary>
        /// Same 40 by 40 icon-font size as the action icon base, but it also sets corner radius 32
        /// and zero padding, so the glyph area is not reduced by the button's default padding.
        /// </summary>
        private static Style ToolbarIconButtonBase(Style baseStyle) =>
            new StyleBuilder<CustomButton>(baseStyle)
            {
                [Button.FontSizeProperty] = 22,
                [Button.FontFamilyProperty] = StaticResource.FontCustomIcons,
                [Button.CornerRadiusProperty] = 32,
                [VisualElement.HeightRequestProperty] = 24 + 8 + 8,
                [VisualElement.WidthRequestProperty] = 24 + 8 + 8,
                [Button.PaddingProperty] = 0,
            };

        /// <summary>
        /// Text-only toolbar button: it only sets font size 18 and the Roboto 400 family, so all
        /// colors and the corner radius come from the style passed in.
        /// </summary>
        private static Style ToolbarTextButtonBase(Style baseStyle) =>
            new StyleBuilder<CustomButton>(baseStyle)
            {
                [Button.FontSizeProperty] = 18,
                [Button.FontFamilyProperty] = StaticResource.FontRoboto400,
                
            };

        /// <summary>
        /// Combines the toolbar palette with the icon sizing; each read builds both the base and
        /// the derived style anew.
        /// </summary>
        public static Style ToolbarIconButton =>
            ToolbarIconButtonBase(ActionTransparentButtonBase);

        public static Style ToolbarTextButton =>
            ToolbarTextButtonBase(ActionTransparentButtonBase);

        public static Style ActionIconButton =>
            ActionIconButtonBase(ActionTransparentButtonBase);


        /// <summary>
        /// Standalone filled action style that is not built on ActionTransparentButtonBase. It
        /// reuses the toolbar text, shadow and highlight colors but takes its background from the
        /// Enabled/DisabledLight/PressedLight colors. It is 42 by 42 (24 + 8 + 8 + 2 = 42), has
        /// corner radius 12 and uses the icon font at size 16.
        /// </summary>
        private static Style ActionBlueButtonBase =>
          new StyleBuilder<CustomButton>
          {
              [CustomButton.Android_HighlightColorProperty] = StaticResource.ButtonToolbarHighlightColor,
              [VisualElement.BackgroundColorProperty] = StaticResource.EnabledColor,
              [CustomButton.BackgroundDisabledColorProperty] = StaticResource.DisabledLightColor,
              [CustomButton.BackgroundPressedColorProperty] = StaticResource.PressedLightColor,
              [Button.CornerRadiusProperty] = 12,
              [Button.FontSizeProperty] = 16,
              [Button.FontFamilyProperty] = StaticResource.FontCustomIcons,
              [VisualElement.HeightRequestProperty] = 24 + 8 + 8 + 2,
              [CustomButton.ShadowColorProperty] = StaticResource.ButtonToolbarShadowColor,
              [Button.TextColorProperty] = StaticResource.ButtonToolbarForegroundColor,
              [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonToolbarForegroundDisabledColor,
              [CustomButton.TextPressedColorProperty] = StaticResource.ButtonToolbarForegroundPressedColor,
              [Button.TextTransformProperty] = TextTransform.None,
              [VisualElement.WidthRequestProperty] = 24 + 8 + 8 + 2,
          };

        /// <summary>
        /// Public alias for the filled action style; like the others, each read returns a new
        /// Style.
        /// </summary>
        public static Style ActionBlueButton => ActionBlueButtonBase;
        #endregion

        #region Bottom menu

        /// <summary>
        /// Common setters for bottom menu tabs. The background stays transparent in every state
        /// except pressed, which uses the hover color. Height is 64, font size 10 and corner radius
        /// 32. Padding is chosen per platform: OnPlatform gives iOS a Thickness of 10 at top and
        /// bottom (0, 10, 0, 10), and every other platform, Android included, gets an empty
        /// Thickness.
        /// </summary>
        private static Style BaseBottomMenuButton =>
            new StyleBuilder<CustomButton>
            {
                [CustomButton.Android_HighlightColorProperty] = Colors.Transparent,
                [VisualElement.BackgroundColorProperty] = Colors.Transparent,
                [CustomButton.BackgroundPressedColorProperty] = StaticResource.HoverLightColor,
                [CustomButton.BackgroundDisabledColorProperty] = Colors.Transparent,
                [Button.ContentLayoutProperty] = StaticResource.MenuButtonContentLayout,
                [Button.CornerRadiusProperty] = 32,
                [Button.FontFamilyProperty] = StaticResource.FontSmallButtons,
                [Button.FontSizeProperty] = 10,
                [VisualElement.HeightRequestProperty] = 64,
                [CustomButton.ShadowColorProperty] = Colors.Transparent,
                [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonTextLightForegroundDisabledColor,
                [Button.PaddingProperty] = OnPlatform<Thickness>(
                    new Thickness(0, 10, 0, 10) { },
                    new Thickness()),
                [Button.TextTransformProperty] = TextTransform.None,
            };
        /// <summary>
        /// The selected and unselected tab styles differ only in their normal text color; both use
        /// BottomMenuTextPressedColor when pressed, so a selected tab keeps its own color only
        /// until it is touched.
        /// </summary>
        public static Style SelectedBottomMenuButton =>
            new StyleBuilder<CustomButton>(BaseBottomMenuButton)
            {
                [Button.TextColorProperty] = StaticResource.BottomMenuTextSelectedColor,
                [CustomButton.TextPressedColorProperty] = StaticResource.BottomMenuTextPressedColor,
            };

        public static Style BottomMenuButton =>
            new StyleBuilder<CustomButton>(BaseBottomMenuButton)
            {
                [Button.TextColorProperty] = StaticResource.BottomMenuTextColor,
                [CustomButton.TextPressedColorProperty] = StaticResource.BottomMenuTextPressedColor,
            };

        /// <summary>
        /// Shared icon settings for bottom menu tab glyphs: size 24, no margin and the same
        /// disabled color as the tab text, so a disabled tab's icon and label match.
        /// </summary>
        private static Style BottomMenuCustomFontImageSourceBase =>
            new StyleBuilder<CustomFontImageSource>
            {
                [FontImageSource.SizeProperty] = 24,
                [CustomFontImageSource.MarginProperty] = new Thickness(0),
                [CustomFontImageSource.DisabledColorProperty] = StaticResource.ButtonTextLightForegroundDisabledColor,
            };

        /// <summary>
        /// Selected tab icon: the icon color uses the BottomMenuIcon selected and pressed colors,
        /// and the Android pressed and focused-pressed colors use ButtonTextLightImagePressedColor
        /// rather than a bottom-menu color.
        /// </summary>
        public static Style SelectedBottomMenuButtonCustomFontImageSource =>
            new StyleBuilder<CustomFontImageSource>(BottomMenuCustomFontImageSourceBase)
            {
                [FontImageSource.ColorProperty] = StaticResource.BottomMenuIconSelectedColor,
                [CustomFontImageSource.FocusedColorProperty] = StaticResource.BottomMenuIconPressedColor,
                [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.ButtonTextLightImagePressedColor,
                [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.ButtonTextLightImagePressedColor,
            };

        /// <summary>
        /// Unselected tab icon: it reuses the tab text colors, normal and pressed, for the glyph,
        /// so icon and label change together when pressed.
        /// </summary>
        public static Style BottomMenuButtonCustomFontImageSource =>
            new StyleBuilder<CustomFontImageSource>(BottomMenuCustomFontImageSourceBase)
            {
                [FontImageSource.ColorProperty] = StaticResource.BottomMenuTextColor,
                [CustomFontImageSource.FocusedColorProperty] = StaticResource.BottomMenuTextPressedColor,
                [CustomFontImageSource.Android_PressedColorProperty] = StaticResource.BottomMenuTextPressedColor,
                [CustomFontImageSource.Android_FocusedPressedColorProperty] = StaticResource.BottomMenuTextPressedColor,
            };

        #endregion

        #region Buttons

        /// <summary>
        /// Minimal button base: no shadow, no automatic casing, and an Android elevation of 0 so
        /// the platform draws no raised shadow either.
        /// </summary>
        public static Style DefaultButton =>
            new StyleBuilder<CustomButton>
            {
                [CustomButton.ShadowColorProperty] = Colors.Transparent,
                [Button.TextTransformProperty] = TextTransform.None,
                [Microsoft.Maui.Controls.PlatformConfiguration.AndroidSpecific.VisualElement.ElevationProperty] = 0f,
            };

        /// <summary>
        /// Builds on DefaultButton with a transparent background. When pressed it shows black at
        /// alpha 0.125, a 12.5 percent dark overlay, so the press is visible over any background.
        /// </summary>
        public static Style TransparentButton =>
            new StyleBuilder<CustomButton>(DefaultButton)
            {
                [VisualElement.BackgroundColorProperty] = Colors.Transparent,
                [CustomButton.BackgroundPressedColorProperty] = Colors.Black.WithAlpha(0.125F),
                [CustomButton.ShadowColorProperty] = Colors.Transparent,
                [Microsoft.Maui.Controls.PlatformConfiguration.AndroidSpecific.VisualElement.ElevationProperty] = 0f,
            };
        /// <summary>
        /// Applies the large sizing (font 18, height 60) plus _largePadding on top of the given
        /// base; the medium and small helpers below follow the same pattern with 15/40 and 13/32.
        /// </summary>
        private static Style LargeButton(Style baseStyle) =>
           new StyleBuilder<CustomButton>(baseStyle)
           {
               [Button.FontSizeProperty] = _buttonLargeFontSize,
               [VisualElement.HeightRequestProperty] = _buttonLargeHeight,
               [Button.PaddingProperty] = _largePadding,
           };

        private static Style MediumButton(Style baseStyle) =>
            new StyleBuilder<CustomButton>(baseStyle)
            {
                [Button.FontSizeProperty] = _buttonMediumFontSize,
                [VisualElement.HeightRequestProperty] = _buttonMediumHeight,
                [Button.PaddingProperty] = _mediumPadding,
            };

        private static Style SmallButton(Style baseStyle) =>
            new StyleBuilder<CustomButton>(baseStyle)
            {
                [Button.FontSizeProperty] = _buttonSmallFontSize,
                [VisualElement.HeightRequestProperty] = _buttonSmallHeight,
                [Button.PaddingProperty] = _smallPadding,
            };

        /// <summary>
        /// Icon source sizing for large buttons: a 24-unit glyph with an 8-unit margin on all
        /// sides. The medium variant has the same values; the small variant uses 16 with a margin
        /// of 4.
        /// </summary>
        public static Style LargeButtonCustomFontImageSource(Style baseStyle) =>
           new StyleBuilder<CustomFontImageSource>(baseStyle)
           {
               [CustomFontImageSource.MarginProperty] = new Thickness(8,8,8,8),
               [FontImageSource.SizeProperty] = 24,
           };

        public static Style MediumButtonCustomFontImageSource(Style baseStyle) =>
            new StyleBuilder<CustomFontImageSource>(baseStyle)
            {
                [CustomFontImageSource.MarginProperty] = new Thickness(8, 8, 8, 8),
                [FontImageSource.SizeProperty] = 24,
            };

        public static Style SmallButtonCustomFontImageSource(Style baseStyle) =>
            new StyleBuilder<CustomFontImageSource>(baseStyle)
            {
                [CustomFontImageSource.MarginProperty] = new Thickness(4, 4, 4, 4),
                [FontImageSource.SizeProperty] = 16,
            };

        #endregion

        /// <summary>
        /// Square 32 by 32 button built from SmallSecondaryButtonLight with a white fill and a
        /// stroke border. Its corner radius comes from the injected button theme, so roundness
        /// varies by registered theme, and padding is reset to zero so the content uses the full
        /// square.
        /// </summary>
        public static Style RoundActionButton =>
            new StyleBuilder<CustomButton>(SmallSecondaryButtonLight)
            {
                [VisualElement.BackgroundColorProperty] = StaticResource.WhiteColor,
                [Button.BorderColorProperty] = StaticResource.StrokeColor,
                [Button.CornerRadiusProperty] = _buttonTheme.CornerRadius,
				[VisualElement.HeightRequestProperty] = _buttonSmallHeight,
				[VisualElement.WidthRequestProperty] = _buttonSmallHeight,
                [Button.PaddingProperty] = default(Thickness),
            };

		/// <summary>
		/// Transparent-based aisle button that fills the width, is centred vertically and is 72
		/// high. Its corner radius is read from the aisles theme, and an opacity of 0.5 in the
		/// style dims every button that uses it unless a local value overrides it.
		/// </summary>
		public static Style AislesCustomButtonStyle =>
		   new StyleBuilder<CustomButton>(TransparentButton)
		   {
			   [View.VerticalOptionsProperty] = LayoutOptions.Center,
			   [View.HorizontalOptionsProperty] = LayoutOptions.Fill,
			   [Button.CornerRadiusProperty] = _aislesTheme.AisleButtonBorderRadius,
			   [VisualElement.HeightRequestProperty] = 72,
			   [VisualElement.OpacityProperty] = 0.5
		   };
		/// <summary>
		/// Tab-like button with no base style: it fills the width at height 48, uses the Roboto 500
		/// family at size 13, and turns on RoundedCorners together with corner radius 30.
		/// </summary>
		public static Style StoreScheduleServicesTabStyle =>
		    new StyleBuilder<CustomButton>()
		    {
			    [Button.CornerRadiusProperty] = 30,
			    [Button.FontFamilyProperty] = StaticResource.FontRoboto500,
			    [Button.FontSizeProperty] = 13,
			    [VisualElement.HeightRequestProperty] = 48,
			    [View.HorizontalOptionsProperty] = LayoutOptions.Fill,
			    [CustomButton.RoundedCornersProperty] = true
		    };

        /// <summary>
        /// Filled join button drawn with the charcoal primary background and the contained-light
        /// text colors, at medium size (font 15, height 40, _mediumPadding). RoundedCorners is on
        /// with radius 38.
        /// </summary>
        public static Style JoinProgramDortevikButtonStyle =>
            new StyleBuilder<CustomButton>()
            {
                [Button.FontSizeProperty] = 15,
                [VisualElement.HeightRequestProperty] = 40,
                [Button.PaddingProperty] = _mediumPadding,
                [VisualElement.BackgroundColorProperty] = StaticResource.PrimaryCharcoalColor,
                [CustomButton.BackgroundDisabledColorProperty] = StaticResource.ButtonContainedLightBackgroundDisabledColor,
                [Button.FontFamilyProperty] = _buttonFontFamily,
                [CustomButton.Android_HighlightColorProperty] = StaticResource.ButtonContainedLightHighlightColor,
                [CustomButton.BackgroundPressedColorProperty] = StaticResource.PressedDarkColor,
                [CustomButton.RoundedCornersProperty] = true,
                [Button.CornerRadiusProperty] = 38,
                [CustomButton.ShadowColorProperty] = StaticResource.ButtonContainedLightShadowColor,
                [Button.TextColorProperty] = StaticResource.ButtonContainedLightForegroundColor,
                [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonContainedLightForegroundDisabledColor,
                [CustomButton.TextPressedColorProperty] = StaticResource.ButtonContainedLightForegroundPressedColor,
                [Button.TextTransformProperty] = TextTransform.None,
            };

        /// <summary>
        /// Disabled counterpart of the join button. Its normal background and text colors are the
        /// disabled ones, so it looks inactive even before IsEnabled takes effect. Because the
        /// style itself sets IsEnabled to false, every button using it is disabled unless a local
        /// IsEnabled value overrides the style.
        /// </summary>
        public static Style JoinProgramDortevikDisableButtonStyle =>
            new StyleBuilder<CustomButton>()
            {
                [Button.FontSizeProperty] = 15,
                [VisualElement.HeightRequestProperty] = 40,
                [Button.PaddingProperty] = _mediumPadding,
                [VisualElement.BackgroundColorProperty] = StaticResource.ButtonContainedLightBackgroundDisabledColor,
                [CustomButton.BackgroundDisabledColorProperty] = StaticResource.ButtonContainedLightBackgroundDisabledColor,
                [Button.FontFamilyProperty] = _buttonFontFamily,
                [CustomButton.Android_HighlightColorProperty] = StaticResource.ButtonContainedLightHighlightColor,
                [CustomButton.RoundedCornersProperty] = true,
                [Button.CornerRadiusProperty] = 38,
                [CustomButton.ShadowColorProperty] = StaticResource.ButtonContainedLightShadowColor,
                [Button.TextColorProperty] = StaticResource.ButtonContainedLightForegroundDisabledColor,
                [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonContainedLightForegroundDisabledColor,
                [CustomButton.TextPressedColorProperty] = StaticResource.ButtonContainedLightForegroundPressedColor,
                [Button.TextTransformProperty] = TextTransform.None,
                [VisualElement.IsEnabledProperty] = false,
            };

        #region Chips
        /// <summary>
        /// Shared chip shape: corner radius 8, a 1-unit border, height 35, Roboto 500 at size 13,
        /// padding of 16 horizontally and 8 vertically, and no shadow, highlight or Android
        /// elevation. The active and inactive styles only add colors on top of this.
        /// </summary>
        private static Style ChipBaseStyle =>
            new StyleBuilder<CustomButton>()
            {
                [Button.CornerRadiusProperty] = 8,
                [Button.BorderWidthProperty] = 1,
                [Button.CornerRadiusProperty] = 8,
                [Button.FontFamilyProperty] = StaticResource.FontRoboto500,
                [Button.FontSizeProperty] = 13,
                [VisualElement.HeightRequestProperty] = 35,
                [CustomButton.Android_HighlightColorProperty] = Colors.Transparent,
                [Button.PaddingProperty] = new Thickness(16, 8),
                [CustomButton.ShadowColorProperty] = Colors.Transparent,
                [Button.TextTransformProperty] = TextTransform.None,
                [Microsoft.Maui.Controls.PlatformConfiguration.AndroidSpecific.VisualElement.ElevationProperty] = 0,
            };

        /// <summary>
        /// Unselected chip: contained-dark background and text colors, with the general stroke
        /// color as its normal border so the chip outline stands out from its fill.
        /// </summary>
        public static Style ChipInactiveStyle =>
            new StyleBuilder<CustomButton>(ChipBaseStyle)
            {
                [VisualElement.BackgroundColorProperty] = StaticResource.ButtonContainedDarkBackgroundColor,
                [CustomButton.BackgroundPressedColorProperty] = StaticResource.ButtonContainedDarkBackgroundPressedColor,
                [CustomButton.BackgroundDisabledColorProperty] = StaticResource.ButtonContainedDarkBackgroundDisabledColor,
                [Button.BorderColorProperty] = StaticResource.StrokeColor,
                [CustomButton.BorderDisabledColorProperty] = StaticResource.ButtonContainedDarkForegroundDisabledColor,
                [CustomButton.BorderPressedColorProperty] = StaticResource.ButtonContainedDarkForegroundPressedColor,
                [Button.TextColorProperty] = StaticResource.ButtonContainedDarkForegroundColor,
                [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonContainedDarkForegroundDisabledColor,
                [CustomButton.TextPressedColorProperty] = StaticResource.ButtonContainedDarkForegroundPressedColor,
            };

        /// <summary>
        /// Selected chip: the normal, pressed and disabled border colors match the corresponding
        /// background colors, so the 1-unit border merges into the fill. Its disabled text color is
        /// the same as the normal contained-light foreground, so text does not fade when the chip
        /// is disabled.
        /// </summary>
        public static Style ChipActiveStyle =>
            new StyleBuilder<CustomButton>(ChipBaseStyle)
            {
                [VisualElement.BackgroundColorProperty] = StaticResource.ButtonContainedLightBackgroundColor,
                [CustomButton.BackgroundPressedColorProperty] = StaticResource.ButtonContainedLightBackgroundPressedColor,
                [CustomButton.BackgroundDisabledColorProperty] = StaticResource.ButtonContainedLightBackgroundDisabledColor,
                [Button.BorderColorProperty] = StaticResource.ButtonContainedLightBackgroundColor,
                [CustomButton.BorderDisabledColorProperty] = StaticResource.ButtonContainedLightBackgroundDisabledColor,
                [CustomButton.BorderPressedColorProperty] = StaticResource.ButtonContainedLightBackgroundPressedColor,
                [Button.TextColorProperty] = StaticResource.ButtonContainedLightForegroundColor,
                [CustomButton.TextDisabledColorProperty] = StaticResource.ButtonContainedLightForegroundColor,
                [CustomButton.TextPressedColorProperty] = StaticResource.ButtonContainedLightForegroundPressedColor,
            };
        #endregion
        #endregion
    }
}
