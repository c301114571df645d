/*
 * Extends the platform search bar with bindable appearance values and applies the registered
 * default style when it is built, through the same style-service lookup as the entry control. Most
 * of the properties only store a value; nothing in this class reads them. Two of them push their
 * value into inherited SearchBar properties through change callbacks: PlaceholderText into
 * Placeholder and PlaceholderTextColor into PlaceholderColor. Code that sets the inherited
 * placeholder properties directly bypasses these two, since the copy runs in one direction only.
 */
using JalbeRa.Services;

namespace JalbeRa.Controls;

/// <summary>
/// Search bar with state colours for its background, border, text, placeholder and icons; the
/// drawing of these is the platform handler's.
/// </summary>
[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomSearchBar : SearchBar
{
	/// <summary>
	/// Fetched through DependencyService at every access rather than kept, so a service registered
	/// later is still found by controls built after that.
	/// </summary>
	protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();

	public CustomSearchBar()
	{
		// GetDefaultStyle receives the control instance as well as its type. A null result keeps
		// the inherited Style.
		var style = _defaultStyleService?.GetDefaultStyle<CustomSearchBar>(this);
		if (style != null)
			Style = style;
	}

	#region BindableProperties

	/// <summary>
	/// Defaults to Outlined. VariantEnum here is this class's own nested enum, separate from
	/// CustomEntry's enum of the same name.
	/// </summary>
	public static readonly BindableProperty VariantProperty                     = BindableProperty.Create(nameof(Variant), typeof(VariantEnum), typeof(CustomSearchBar), VariantEnum.Outlined);
	public static readonly BindableProperty BorderModeProperty                  = BindableProperty.Create(nameof(BorderMode), typeof(BorderModeEnum), typeof(CustomSearchBar), BorderModeEnum.Outline);
	public static readonly BindableProperty BorderWidthProperty                 = BindableProperty.Create(nameof(BorderWidth), typeof(double), typeof(CustomSearchBar), 1.0);
	/// <summary>
	/// A double, unlike the entry's int, so its default is written 0.0 to match the declared type.
	/// </summary>
	public static readonly BindableProperty CornerRadiusProperty                = BindableProperty.Create(nameof(CornerRadius), typeof(double), typeof(CustomSearchBar), 0.0);
	/// <summary>
	/// Both icons default to the general foreground colour, and their disabled colours default to
	/// the input's disabled text colour.
	/// </summary>
	public static readonly BindableProperty SearchIconColorProperty             = BindableProperty.Create(nameof(SearchIconColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.ForegroundColor);
	public static readonly BindableProperty SearchIconDisabledColorProperty     = BindableProperty.Create(nameof(SearchIconDisabledColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryTextDisabledColor);
	public static readonly BindableProperty CloseIconColorProperty              = BindableProperty.Create(nameof(CloseIconColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.ForegroundColor);
	public static readonly BindableProperty CloseIconDisabledColorProperty      = BindableProperty.Create(nameof(CloseIconDisabledColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryTextDisabledColor);
	/// <summary>
	/// Only disabled and focused backgrounds are declared here; the normal background is the
	/// inherited BackgroundColor.
	/// </summary>
	public static readonly BindableProperty BackgroundDisabledColorProperty     = BindableProperty.Create(nameof(BackgroundDisabledColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryBackgroundDisabledColor);
	public static readonly BindableProperty BackgroundFocusedColorProperty      = BindableProperty.Create(nameof(BackgroundFocusedColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryBackgroundFocusedColor);
	public static readonly BindableProperty BorderColorProperty                 = BindableProperty.Create(nameof(BorderColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryBorderColor);
	public static readonly BindableProperty BorderDisabledColorProperty         = BindableProperty.Create(nameof(BorderDisabledColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryBorderDisabledColor);
	public static readonly BindableProperty BorderFocusedColorProperty          = BindableProperty.Create(nameof(BorderFocusedColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryBorderHoverFocusedColor);
	/// <summary>
	/// These default to the same colour as BorderFocusedColor, so pressed and focused borders match
	/// until they are set.
	/// </summary>
	public static readonly BindableProperty Android_BorderPressedColorProperty  = BindableProperty.Create(nameof(Android_BorderPressedColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryBorderHoverFocusedColor);
	public static readonly BindableProperty Android_BorderFocusedPressedColorProperty = BindableProperty.Create(nameof(Android_BorderFocusedPressedColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryBorderHoverFocusedColor);
	/// <summary>
	/// Has no normal counterpart here, because the normal text colour is the inherited TextColor.
	/// </summary>
	public static readonly BindableProperty TextDisabledColorProperty           = BindableProperty.Create(nameof(TextDisabledColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryTextDisabledColor);
	/// <summary>
	/// The search bar's own placeholder; Placeholder follows it.
	/// </summary>
	public static readonly BindableProperty PlaceholderTextProperty             = BindableProperty.Create(nameof(PlaceholderText), typeof(string), typeof(CustomSearchBar), null,
		propertyChanged: (bindable, _, newValue) => ((CustomSearchBar)bindable).Placeholder = (string)newValue);
	/// <summary>
	/// Change callbacks run only when a value is set, so this default colour is not copied into
	/// PlaceholderColor until PlaceholderTextColor is assigned, and likewise Placeholder stays
	/// empty until PlaceholderText is assigned.
	/// </summary>
	public static readonly BindableProperty PlaceholderTextColorProperty        = BindableProperty.Create(nameof(PlaceholderTextColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryPlaceholderColor,
		propertyChanged: (bindable, _, newValue) => ((CustomSearchBar)bindable).PlaceholderColor = (Color)newValue);
	/// <summary>
	/// Has no callback, so it is only stored, like the other colours.
	/// </summary>
	public static readonly BindableProperty PlaceholderTextDisabledColorProperty = BindableProperty.Create(nameof(PlaceholderTextDisabledColor), typeof(Color), typeof(CustomSearchBar), DefaultResource.InputSecondaryPlaceholderDisabledColor);

	#endregion

	/// <summary>
	/// These wrappers go through GetValue and SetValue, so styles, bindings and the placeholder
	/// callbacks all act on the same stored values.
	/// </summary>
	public VariantEnum Variant { get => (VariantEnum)GetValue(VariantProperty); set => SetValue(VariantProperty, value); }
	public BorderModeEnum BorderMode { get => (BorderModeEnum)GetValue(BorderModeProperty); set => SetValue(BorderModeProperty, value); }
	public double BorderWidth { get => (double)GetValue(BorderWidthProperty); set => SetValue(BorderWidthProperty, value); }
	public double CornerRadius { get => (double)GetValue(CornerRadiusProperty); set => SetValue(CornerRadiusProperty, value); }
	public Color? SearchIconColor { get => (Color)GetValue(SearchIconColorProperty); set => SetValue(SearchIconColorProperty, value); }
	public Color? SearchIconDisabledColor { get => (Color)GetValue(SearchIconDisabledColorProperty); set => SetValue(SearchIconDisabledColorProperty, value); }
	public Color? CloseIconColor { get => (Color)GetValue(CloseIconColorProperty); set => SetValue(CloseIconColorProperty, value); }
	public Color? CloseIconDisabledColor { get => (Color)GetValue(CloseIconDisabledColorProperty); set => SetValue(CloseIconDisabledColorProperty, value); }
	public Color? BackgroundDisabledColor { get => (Color)GetValue(BackgroundDisabledColorProperty); set => SetValue(BackgroundDisabledColorProperty, value); }
	public Color? BackgroundFocusedColor { get => (Color)GetValue(BackgroundFocusedColorProperty); set => SetValue(BackgroundFocusedColorProperty, value); }
	public Color? BorderColor { get => (Color)GetValue(BorderColorProperty); set => SetValue(BorderColorProperty, value); }
	public Color? BorderDisabledColor { get => (Color)GetValue(BorderDisabledColorProperty); set => SetValue(BorderDisabledColorProperty, value); }
	public Color? BorderFocusedColor { get => (Color)GetValue(BorderFocusedColorProperty); set => SetValue(BorderFocusedColorProperty, value); }
	public Color? Android_BorderPressedColor { get => (Color)GetValue(Android_BorderPressedColorProperty); set => SetValue(Android_BorderPressedColorProperty, value); }
	public Color? Android_BorderFocusedPressedColor { get => (Color)GetValue(Android_BorderFocusedPressedColorProperty); set => SetValue(Android_BorderFocusedPressedColorProperty, value); }
	public Color? TextDisabledColor { get => (Color)GetValue(TextDisabledColorProperty); set => SetValue(TextDisabledColorProperty, value); }
	/// <summary>
	/// Setting this runs the callback that copies the text into Placeholder.
	/// </summary>
	public string? PlaceholderText { get => (string)GetValue(PlaceholderTextProperty); set => SetValue(PlaceholderTextProperty, value); }
	public Color? PlaceholderTextColor { get => (Color)GetValue(PlaceholderTextColorProperty); set => SetValue(PlaceholderTextColorProperty, value); }
	public Color? PlaceholderTextDisabledColor { get => (Color)GetValue(PlaceholderTextDisabledColorProperty); set => SetValue(PlaceholderTextDisabledColorProperty, value); }

	public enum VariantEnum { Filled, Outlined }

	/// <summary>
	/// Underline exists only for this control; the entry's border modes are Outline and
	/// OutlineError.
	/// </summary>
	public enum BorderModeEnum { Outline, Underline }
}
