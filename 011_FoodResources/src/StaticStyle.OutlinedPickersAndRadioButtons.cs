/*
 * Builds .NET MAUI Style objects for the app's time pickers, date pickers, pickers, progress bar
 * and radio buttons from StaticResource theme values. Most control families follow one pattern: a
 * private base style fixes shape, font and size; a helper builds the trailing font-icon image;
 * Normal and Error styles pass the base to StyleBuilder and add state colors on top; and a
 * Get...Style method maps an ElementState to one of the two. Only ElementState.Error selects an
 * error variant, and every other state falls through to Normal. All of these members are
 * expression-bodied properties or methods, so each read builds a new Style and a new image source
 * instead of returning a shared instance.
 */
using JalbeRa.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Helpers;
using Food.Resources.Theme;

namespace Food.Resources
{
    public static partial class StaticStyle
    {
		#region [FILLED-TIMEPICKER-STYLE]
		/// <summary>
		/// Default style for FilledTimePicker with Normal
		/// </summary>
		public static Style FilledTimePickerNormal => new StyleBuilder<CustomTimePicker>(FilledTimePickerBase)
		{
			[CustomTimePicker.BackgroundColorProperty] = StaticResource.InputFilledBackgroundColor,
			[CustomTimePicker.BackgroundDisabledColorProperty] = StaticResource.InputFilledBackgroundDisabledColor,
			[CustomTimePicker.BackgroundFocusedColorProperty] = StaticResource.InputFilledBackgroundFocusedColor,
			[CustomTimePicker.BorderColorProperty] = StaticResource.InputFilledBorderColor,
			[CustomTimePicker.BorderDisabledColorProperty] = StaticResource.InputFilledBorderDisabledColor,
			[CustomTimePicker.BorderFocusedColorProperty] = StaticResource.InputFilledBorderHoverFocusedColor,
			[CustomTimePicker.Android_BorderPressedColorProperty] = StaticResource.InputFilledBorderHoverColor,
			[CustomTimePicker.Android_BorderFocusedPressedColorProperty] = StaticResource.InputFilledBorderHoverFocusedColor,
			[CustomTimePicker.ImageSourceProperty] = FilledTimePickerImageSource(EntryCustomFontImageSourceNormal),
			[CustomTimePicker.PlaceholderColorProperty] = StaticResource.InputFilledPlaceholderColor,
			[CustomTimePicker.PlaceholderDisabledColorProperty] = StaticResource.InputFilledPlaceholderDisabledColor,
			[CustomTimePicker.TextColorProperty] = StaticResource.InputFilledTextColor,
			[CustomTimePicker.TextDisabledColorProperty] = StaticResource.InputFilledTextDisabledColor
		};
		/// <summary>
		/// Default style for FilledTimePicker with Error
		/// </summary>
		public static Style FilledTimePickerError => new StyleBuilder<CustomTimePicker>(FilledTimePickerBase)
		{
			[CustomTimePicker.BackgroundColorProperty] = StaticResource.InputFilledBackgroundErrorColor,
			[CustomTimePicker.BackgroundDisabledColorProperty] = StaticResource.InputFilledBackgroundDisabledColor,
			[CustomTimePicker.BackgroundFocusedColorProperty] = StaticResource.InputFilledBackgroundFocusedErrorColor,
			[CustomTimePicker.BorderModeProperty] = CustomTimePicker.BorderModeEnum.BottomErrorLine,
			[CustomTimePicker.BorderColorProperty] = StaticResource.InputFilledBorderErrorColor,
			[CustomTimePicker.BorderDisabledColorProperty] = StaticResource.InputFilledBorderDisabledColor,
			[CustomTimePicker.BorderFocusedColorProperty] = StaticResource.InputFilledBorderHoverFocusedErrorColor,
			[CustomTimePicker.Android_BorderPressedColorProperty] = StaticResource.InputFilledBorderHoverErrorColor,
			[CustomTimePicker.Android_BorderFocusedPressedColorProperty] = StaticResource.InputFilledBorderHoverFocusedErrorColor,
			[CustomTimePicker.ImageSourceProperty] = FilledTimePickerImageSource(EntryCustomFontImageSourceError),
			[CustomTimePicker.PlaceholderColorProperty] = StaticResource.InputFilledPlaceholderErrorColor,
			[CustomTimePicker.PlaceholderDisabledColorProperty] = StaticResource.InputFilledPlaceholderDisabledColor,
			[CustomTimePicker.TextColorProperty] = StaticResource.InputFilledTextErrorColor,
			[CustomTimePicker.TextDisabledColorProperty] = StaticResource.InputFilledTextDisabledColor
		};
		/// <summary>
		/// The get filled time picker style.
		/// </summary>
		/// <param name="state">The state<see cref="ElementState"/>.</param>
		/// <returns>The <see cref="Style"/>.</returns>
		public static Style GetFilledTimePickerStyle(ElementState state) => state switch
		{
			ElementState.Error => FilledTimePickerError,
			_ => FilledTimePickerNormal
		};
		#endregion

		#region [OUTLINED-DATEPICKER-STYLE]
		/// <summary>
		/// Shape and font settings shared by both outlined date picker styles: Outlined variant, a
		/// 1-unit border with corner radius 6, the FontRoboto400 family at size 14, a requested
		/// height of 43 and 8 units of padding on each side. Unlike the outlined picker and time
		/// picker bases, it sets no ImageSpacing, so the date picker uses whatever spacing the
		/// control has without a style. Because this is a property with a body expression,
		/// OutlinedDatePickerNormal and OutlinedDatePickerError each receive their own newly built
		/// base rather than one shared object.
		/// </summary>
		private static Style OutlinedDatePickerBase => new StyleBuilder<CustomDatePicker>()
		{
			[CustomDatePicker.VariantProperty] = CustomDatePicker.VariantEnum.Outlined,
			[CustomDatePicker.BorderWidthProperty] = 1,
			[CustomDatePicker.CornerRadiusProperty] = 6,
			[DatePicker.FontFamilyProperty] = "FontRoboto400",
			[DatePicker.FontSizeProperty] = 14,
			[VisualElement.HeightRequestProperty] = 43,
			[CustomDatePicker.PaddingLeftProperty] = 8,
			[CustomDatePicker.PaddingRightProperty] = 8
		};
		/// <summary>
		/// Builds the trailing icon for an outlined date picker as a font glyph drawn from the
		/// custom icon font, with the given style applied to it. The Normal and Error date picker
		/// styles pass different entry icon styles here, so the glyph stays the same and only what
		/// that style sets changes between the two states.
		/// </summary>
		private static ImageSource OutlinedDatePickerImageSource(Style style)
		{
			// A new image source per call, so the Normal and Error date picker styles never share
			// one image object, and reading either style property twice also yields two distinct
			// images.
			var imageSource = new CustomFontImageSource();
			((FontImageSource)imageSource).Glyph = StaticResource.Glyph_IconArrowTop;
			((FontImageSource)imageSource).FontFamily = StaticResource.FontCustomIcons;
			// The glyph and font are set directly on the object before the style is attached. In
			// MAUI, values set directly on an object take precedence over style setters, so the
			// style can change properties such as color or size but cannot replace the arrow glyph
			// or the icon font chosen above.
			imageSource.Style = style;
			// Returned as the general ImageSource type, which is what the ImageSourceProperty
			// setters in the date picker styles receive.
			return imageSource;
		}
		/// <summary>
		/// Default style for OutlinedDatePicker with Normal
		/// </summary>
		public static Style OutlinedDatePickerNormal => new StyleBuilder<CustomDatePicker>(OutlinedDatePickerBase)
		{
			[CustomDatePicker.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundColor,
			[CustomDatePicker.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
			[CustomDatePicker.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedColor,
			[CustomDatePicker.BorderColorProperty] = StaticResource.InputOutlinedBorderColor,
			[CustomDatePicker.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
			[CustomDatePicker.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,
			[CustomDatePicker.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverColor,
			[CustomDatePicker.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,
			[CustomDatePicker.ImageSourceProperty] = OutlinedDatePickerImageSource(EntryCustomFontImageSourceNormal),
			[CustomDatePicker.PlaceholderColorProperty] = StaticResource.InputOutlinedPlaceholderColor,
			[CustomDatePicker.PlaceholderDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,
			[CustomDatePicker.TextColorProperty] = StaticResource.InputOutlinedTextColor,
			[CustomDatePicker.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor
		};
		/// <summary>
		/// Default style for OutlinedDatePicker with Error
		/// </summary>
		public static Style OutlinedDatePickerError => new StyleBuilder<CustomDatePicker>(OutlinedDatePickerBase)
		{
			[CustomDatePicker.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundErrorColor,
			[CustomDatePicker.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
			[CustomDatePicker.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedErrorColor,
			[CustomDatePicker.BorderColorProperty] = StaticResource.InputOutlinedBorderErrorColor,
			[CustomDatePicker.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
			[CustomDatePicker.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedErrorColor,
			[CustomDatePicker.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverErrorColor,
			[CustomDatePicker.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedErrorColor,
			[CustomDatePicker.ImageSourceProperty] = OutlinedDatePickerImageSource(EntryCustomFontImageSourceError),
			[CustomDatePicker.PlaceholderColorProperty] = StaticResource.InputOutlinedPlaceholderErrorColor,
			[CustomDatePicker.PlaceholderDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,
			[CustomDatePicker.TextColorProperty] = StaticResource.InputOutlinedTextErrorColor,
			[CustomDatePicker.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor
		};
		/// <summary>
		/// The get outlined date picker style.
		/// </summary>
		/// <param name="state">The state<see cref="ElementState"/>.</param>
		/// <returns>The <see cref="Style"/>.</returns>
		public static Style GetOutlinedDatePickerStyle(ElementState state) => state switch
		{
			ElementState.Error => OutlinedDatePickerError,
			_ => OutlinedDatePickerNormal
		};
		#endregion

		#region [OUTLINED-PICKER-STYLE]
		/// <summary>
		/// Shape and font settings shared by both outlined picker styles. It matches the outlined
		/// date picker base (Outlined variant, border width 1, corner radius 6, FontRoboto400 at
		/// 14, height 43, padding 8 left and right) and adds an ImageSpacing of 16 between the text
		/// and the trailing icon. Each read creates a new base, so changes built onto it by one
		/// state style do not reach the other.
		/// </summary>
		private static Style OutlinedPickerBase => new StyleBuilder<CustomPicker>()
		{
			[CustomPicker.VariantProperty] = CustomPicker.VariantEnum.Outlined,
			[CustomPicker.BorderWidthProperty] = 1,
			[CustomPicker.CornerRadiusProperty] = 6,
			[Picker.FontFamilyProperty] = "FontRoboto400",
			[Picker.FontSizeProperty] = 14,
			[VisualElement.HeightRequestProperty] = 43,
			[CustomPicker.ImageSpacingProperty] = 16,
			[CustomPicker.PaddingLeftProperty] = 8,
			[CustomPicker.PaddingRightProperty] = 8
		};
		/// <summary>
		/// Builds the trailing icon for an outlined picker. It follows the same steps as the date
		/// and time picker helpers but uses the downward arrow glyph, where those two use the
		/// upward arrow.
		/// </summary>
		private static ImageSource OutlinedPickerImageSource(Style style)
		{
			// Created fresh on every call, so each style built from this helper holds its own icon
			// instance.
			var imageSource = new CustomFontImageSource();
			((FontImageSource)imageSource).Glyph = StaticResource.Glyph_IconArrowBottom;
			((FontImageSource)imageSource).FontFamily = StaticResource.FontCustomIcons;
			// Attached after the glyph and font family are set; those two are direct values on the
			// object and take precedence over any setter for them in the style, so the style only
			// affects the icon's remaining properties.
			imageSource.Style = style;
			// The caller stores the result as the value of CustomPicker.ImageSourceProperty in a
			// picker style.
			return imageSource;
		}
		/// <summary>
		/// Default style for OutlinedPicker with Normal
		/// </summary>
		public static Style OutlinedPickerNormal => new StyleBuilder<CustomPicker>(OutlinedPickerBase)
		{
			[CustomPicker.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundColor,
			[CustomPicker.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
			[CustomPicker.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedColor,
			[CustomPicker.BorderColorProperty] = StaticResource.InputOutlinedBorderColor,
			[CustomPicker.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
			[CustomPicker.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,
			[CustomPicker.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverColor,
			[CustomPicker.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,
			[CustomPicker.ImageSourceProperty] = OutlinedPickerImageSource(EntryCustomFontImageSourceNormal),
			[CustomPicker.TitleColorProperty] = StaticResource.InputOutlinedPlaceholderColor,
			[CustomPicker.TitleDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,
			[CustomPicker.TextColorProperty] = StaticResource.InputOutlinedTextColor,
			[CustomPicker.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor
		};
		/// <summary>
		/// Default style for OutlinedPicker with Error
		/// </summary>
		public static Style OutlinedPickerError => new StyleBuilder<CustomPicker>(OutlinedPickerBase)
		{
			[CustomPicker.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundErrorColor,
			[CustomPicker.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
			[CustomPicker.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedErrorColor,
			[CustomPicker.BorderColorProperty] = StaticResource.InputOutlinedBorderErrorColor,
			[CustomPicker.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
			[CustomPicker.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedErrorColor,
			[CustomPicker.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverErrorColor,
			[CustomPicker.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedErrorColor,
			[CustomPicker.ImageSourceProperty] = OutlinedPickerImageSource(EntryCustomFontImageSourceNormal),
			[CustomPicker.TitleColorProperty] = StaticResource.InputOutlinedPlaceholderErrorColor,
			[CustomPicker.TitleDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,
			[CustomPicker.TextColorProperty] = StaticResource.InputOutlinedTextErrorColor,
			[CustomPicker.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor
		};
		/// <summary>
		/// The get outlined picker style.
		/// </summary>
		/// <param name="state">The state<see cref="ElementState"/>.</param>
		/// <returns>The <see cref="Style"/>.</returns>
		public static Style GetOutlinedPickerStyle(ElementState state) => state switch
		{
			ElementState.Error => OutlinedPickerError,
			_ => OutlinedPickerNormal
		};
		#endregion

		#region [OUTLINED-TIMEPICKER-STYLE]
		/// <summary>
		/// Shape and font settings shared by both outlined time picker styles: Outlined variant,
		/// border width 1, corner radius 6, FontRoboto400 at size 14, height 43, 16 units of
		/// spacing before the icon and 8 units of padding on each side. These values equal the
		/// outlined picker base, and only the control type differs. The filled time picker styles
		/// above start from FilledTimePickerBase instead, so a change here affects outlined time
		/// pickers only.
		/// </summary>
		private static Style OutlinedTimePickerBase => new StyleBuilder<CustomTimePicker>()
		{
			[CustomTimePicker.VariantProperty] = CustomTimePicker.VariantEnum.Outlined,
			[CustomTimePicker.BorderWidthProperty] = 1,
			[CustomTimePicker.CornerRadiusProperty] = 6,
			[TimePicker.FontFamilyProperty] = "FontRoboto400",
			[TimePicker.FontSizeProperty] = 14,
			[VisualElement.HeightRequestProperty] = 43,
			[CustomTimePicker.ImageSpacingProperty] = 16,
			[CustomTimePicker.PaddingLeftProperty] = 8,
			[CustomTimePicker.PaddingRightProperty] = 8
		};
		/// <summary>
		/// Builds the trailing icon for an outlined time picker with the upward arrow glyph from
		/// the custom icon font, which is the same glyph the outlined date picker helper uses. The
		/// style passed in decides how the icon looks for the Normal or Error state.
		/// </summary>
		private static ImageSource OutlinedTimePickerImageSource(Style style)
		{
			// A new object on every call, so each outlined time picker style owns a separate icon.
			var imageSource = new CustomFontImageSource();
			((FontImageSource)imageSource).Glyph = StaticResource.Glyph_IconArrowTop;
			((FontImageSource)imageSource).FontFamily = StaticResource.FontCustomIcons;
			// The style goes on last, after the glyph and font are fixed directly on the object;
			// direct values outrank style setters in MAUI, so the style cannot replace the arrow
			// glyph.
			imageSource.Style = style;
			// The image returned here becomes the value of CustomTimePicker.ImageSourceProperty in
			// OutlinedTimePickerNormal or OutlinedTimePickerError.
			return imageSource;
		}
		/// <summary>
		/// Default style for OutlinedTimePicker with Normal
		/// </summary>
		public static Style OutlinedTimePickerNormal => new StyleBuilder<CustomTimePicker>(OutlinedTimePickerBase)
		{
			[CustomTimePicker.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundColor,
			[CustomTimePicker.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
			[CustomTimePicker.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedColor,
			[CustomTimePicker.BorderColorProperty] = StaticResource.InputOutlinedBorderColor,
			[CustomTimePicker.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
			[CustomTimePicker.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,
			[CustomTimePicker.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverColor,
			[CustomTimePicker.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedColor,
			[CustomTimePicker.ImageSourceProperty] = OutlinedTimePickerImageSource(EntryCustomFontImageSourceNormal),
			[CustomTimePicker.PlaceholderColorProperty] = StaticResource.InputOutlinedPlaceholderColor,
			[CustomTimePicker.PlaceholderDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,
			[CustomTimePicker.TextColorProperty] = StaticResource.InputOutlinedTextColor,
			[CustomTimePicker.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor
		};
		/// <summary>
		/// Default style for OutlinedTimePicker with Error
		/// </summary>
		public static Style OutlinedTimePickerError => new StyleBuilder<CustomTimePicker>(OutlinedTimePickerBase)
		{
			[CustomTimePicker.BackgroundColorProperty] = StaticResource.InputOutlinedBackgroundErrorColor,
			[CustomTimePicker.BackgroundDisabledColorProperty] = StaticResource.InputOutlinedBackgroundDisabledColor,
			[CustomTimePicker.BackgroundFocusedColorProperty] = StaticResource.InputOutlinedBackgroundFocusedErrorColor,
			[CustomTimePicker.BorderColorProperty] = StaticResource.InputOutlinedBorderErrorColor,
			[CustomTimePicker.BorderDisabledColorProperty] = StaticResource.InputOutlinedBorderDisabledColor,
			[CustomTimePicker.BorderFocusedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedErrorColor,
			[CustomTimePicker.Android_BorderPressedColorProperty] = StaticResource.InputOutlinedBorderHoverErrorColor,
			[CustomTimePicker.Android_BorderFocusedPressedColorProperty] = StaticResource.InputOutlinedBorderHoverFocusedErrorColor,
			[CustomTimePicker.ImageSourceProperty] = OutlinedTimePickerImageSource(EntryCustomFontImageSourceError),
			[CustomTimePicker.PlaceholderColorProperty] = StaticResource.InputOutlinedPlaceholderErrorColor,
			[CustomTimePicker.PlaceholderDisabledColorProperty] = StaticResource.InputOutlinedPlaceholderDisabledColor,
			[CustomTimePicker.TextColorProperty] = StaticResource.InputOutlinedTextErrorColor,
			[CustomTimePicker.TextDisabledColorProperty] = StaticResource.InputOutlinedTextDisabledColor
		};
		/// <summary>
		/// The get outlined time picker style.
		/// </summary>
		/// <param name="state">The state<see cref="ElementState"/>.</param>
		/// <returns>The <see cref="Style"/>.</returns>
		public static Style GetOutlinedTimePickerStyle(ElementState state) => state switch
		{
			ElementState.Error => OutlinedTimePickerError,
			_ => OutlinedTimePickerNormal
		};
		#endregion

		#region [PRODUCT-TILES]
		/// <summary>
		/// Default style for ProductTilesBadge
		/// </summary>
		public static Style ProductTilesBadgeStyle => _productTilesTheme.ProductTilesBadgeStyle;
		#endregion

		#region [PROGRESS-BAR]


		/// <summary>
		/// Default style for ProgressBar
		/// </summary>
		public static Style ProgressBarStyle => new StyleBuilder<CustomProgressBar>()
		{
			[VisualElement.BackgroundColorProperty] = Colors.Transparent,
			[ProgressBar.ProgressColorProperty] = StaticResource.ProgressBarProgressColor,
			[CustomProgressBar.ProgressBarProgressDisabledColorProperty] = StaticResource.ProgressBarProgressDisabledColor,
			[CustomProgressBar.ProgressBarSecondaryProgressColorProperty] = StaticResource.ProgressBarSecondaryProgressColor,
			[CustomProgressBar.ProgressBarSecondaryProgressDisabledColorProperty] = StaticResource.ProgressBarSecondaryProgressDisabledColor
		};
		#endregion

		#region [CUSTOM-RADIOBUTTON]
		/// <summary>
		/// Base for both CustomRadioButton styles. It makes the background and both fill colors
		/// transparent and removes padding and margin by setting them to a zero Thickness. The
		/// label uses FontRoboto400 at 16, written as 16d so the value is a double.
		/// CustomRadioButtonNormal replaces the checked fill with a theme color, while
		/// CustomRadioButtonError sets no fill, so the checked fill in the error style keeps what
		/// this base supplies, which is transparent. The unchecked fill stays transparent in both
		/// states.
		/// </summary>
		private static Style CustomRadioButtonBase => new StyleBuilder<CustomRadioButton>()
		{
			[VisualElement.BackgroundColorProperty] = Colors.Transparent,
			[CustomRadioButton.CheckedFillColorProperty] = Colors.Transparent,
			[CustomRadioButton.UncheckedFillColorProperty] = Colors.Transparent,
			[Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty] = new Thickness(0),
			[View.MarginProperty] = new Thickness(0),
			[RadioButton.FontFamilyProperty] = "FontRoboto400",
			[RadioButton.FontSizeProperty] = 16d
		};
		/// <summary>
		/// Default style for CustomRadioButton with Normal
		/// </summary>
		public static Style CustomRadioButtonNormal => new StyleBuilder<CustomRadioButton>(CustomRadioButtonBase)
		{
			[CustomRadioButton.LabelColorProperty] = StaticResource.CustomRadioButtonTextColor,
			[CustomRadioButton.LabelDisabledColorProperty] = StaticResource.CustomRadioButtonTextDisabledColor,
			[CustomRadioButton.CheckmarkColorProperty] = StaticResource.CustomRadioButtonCheckmarkFocusedColor,
			[CustomRadioButton.CheckmarkDisabledColorProperty] = StaticResource.CustomRadioButtonCheckmarkDisabledColor,
			[CustomRadioButton.CheckmarkFocusedColorProperty] = StaticResource.CustomRadioButtonCheckmarkFocusedColor,
			[CustomRadioButton.CheckedFillColorProperty] = StaticResource.CustomRadioButtonCheckmarkColor,
			[CustomRadioButton.OutlineColorProperty] = StaticResource.CustomRadioButtonOutlineColor,
			[CustomRadioButton.OutlineDisabledColorProperty] = StaticResource.CustomRadioButtonOutlineDisabledColor,
			[CustomRadioButton.OutlineFocusedColorProperty] = StaticResource.CustomRadioButtonOutlineFocusedColor,
			[CustomRadioButton.OutlineCheckedColorProperty] = StaticResource.CustomRadioButtonOutlineCheckedColor,
		};
		/// <summary>
		/// Default style for CustomRadioButton with Error
		/// </summary>
		public static Style CustomRadioButtonError => new StyleBuilder<CustomRadioButton>(CustomRadioButtonBase)
		{
			[CustomRadioButton.LabelColorProperty] = StaticResource.CustomRadioButtonTextErrorColor,
			[CustomRadioButton.LabelDisabledColorProperty] = StaticResource.CustomRadioButtonTextErrorColor,
			[CustomRadioButton.CheckmarkColorProperty] = StaticResource.ErrorColor,
			[CustomRadioButton.CheckmarkDisabledColorProperty] = StaticResource.ErrorColor,
			[CustomRadioButton.CheckmarkFocusedColorProperty] = StaticResource.ErrorColor,
			[CustomRadioButton.OutlineColorProperty] = StaticResource.ErrorColor,
			[CustomRadioButton.OutlineDisabledColorProperty] = StaticResource.ErrorColor,
			[CustomRadioButton.OutlineFocusedColorProperty] = StaticResource.ErrorColor,
			[CustomRadioButton.OutlineCheckedColorProperty] = StaticResource.ErrorColor
		};
		/// <summary>
		/// Base style for SpecialRadioButton, which, unlike CustomRadioButtonBase, sets a theme
		/// background color and theme fills instead of transparent ones. Both checked fills read
		/// SpecialRadioButtonCheckedFillColor, and both unchecked fills read
		/// SpecialRadioButtonUncheckedDisabledFillColor, so switching between enabled and disabled
		/// does not change the fill in either case; only checking or unchecking does. Padding and
		/// margin are zero, and the label uses FontRoboto400 at 16, the same values as
		/// CustomRadioButtonBase.
		/// </summary>
		private static Style SpecialRadioButtonBase => new StyleBuilder<SpecialRadioButton>()
		{
			[VisualElement.BackgroundColorProperty] = StaticResource.SpecialRadioButtonBackgroundColor,
			[SpecialRadioButton.CheckedFillColorProperty] = StaticResource.SpecialRadioButtonCheckedFillColor,
			[SpecialRadioButton.CheckedDisabledFillColorProperty] = StaticResource.SpecialRadioButtonCheckedFillColor,
			[SpecialRadioButton.UncheckedFillColorProperty] = StaticResource.SpecialRadioButtonUncheckedDisabledFillColor,
			[SpecialRadioButton.UncheckedDisabledFillColorProperty] = StaticResource.SpecialRadioButtonUncheckedDisabledFillColor,
			[Microsoft.Maui.Controls.Compatibility.Layout.PaddingProperty] = new Thickness(0),
			[View.MarginProperty] = new Thickness(0),
			[RadioButton.FontFamilyProperty] = "FontRoboto400",
			[RadioButton.FontSizeProperty] = 16d
		};
		#endregion
	}
}
