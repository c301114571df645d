using System.ComponentModel;
using System.Runtime.CompilerServices;
using JalbeRa.Services;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomEditor : Editor
{
	#region Constructor

	public CustomEditor()
	{
		var style = _defaultStyleService?.GetDefaultStyle<CustomEditor>(this);
		if (style != null)
			Style = style;

		// The style is applied first because it may set Variant or BorderMode. This computes the
		// initial IsBorderVisible for the IfText rule, which otherwise would wait for the first
		// focus or text change.
		if (Variant is VariantEnum.BottomBorder && BorderMode is BorderModeEnum.IfText)
			RefreshBorderVisible();
	}

	#endregion

	/// <summary>
	/// This is resolved on every access. If no service is registered it yields null, and the
	/// constructor keeps the built-in style.
	/// </summary>
	protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();

	/// <summary>
	/// Only the bottom-border variant drives IsBorderVisible. Under FullBorder the value is left as
	/// it was. IfText shows the border while there is text or focus, Always shows it, and Never
	/// hides it.
	/// </summary>
	protected void RefreshBorderVisible()
	{
		if (Variant is VariantEnum.BottomBorder)
			IsBorderVisible = BorderMode switch
			{
				BorderModeEnum.IfText => !string.IsNullOrEmpty(Text) || IsFocused,
				BorderModeEnum.Always => true,
				_                     => false,
			};
	}

	/// <summary>
	/// Every property name is forwarded to the Android handler, which ignores names it does not
	/// list. The call to base runs first so the new value is stored before the handler reads it.
	/// </summary>
	protected override void OnPropertyChanged([CallerMemberName] string? propertyName = null)
	{
		base.OnPropertyChanged(propertyName);

#if ANDROID
		(Handler as CustomEditorHandler)?.OnPropertyChanged(propertyName);
#endif

		switch (propertyName)
		{
			// Focus and mode both feed the IfText rule, so either one can change border
			// visibility.
			case nameof(IsFocused):
			case nameof(BorderMode):
			case nameof(Variant):
				RefreshBorderVisible();
				break;
		}
	}

	/// <summary>
	/// A text change can flip the IfText rule between empty and non-empty.
	/// </summary>
	protected override void OnTextChanged(string oldValue, string newValue)
	{
		base.OnTextChanged(oldValue, newValue);

		RefreshBorderVisible();
	}

	#region BindableProperties

	public static readonly BindableProperty VariantProperty                    = BindableProperty.Create(nameof(Variant), typeof(VariantEnum), typeof(CustomEditor), VariantEnum.FullBorder);
	/// <summary>
	/// The control declares its own BackgroundColor and Padding, separate from the inherited
	/// members. The Android handler reads these declarations.
	/// </summary>
	public static readonly BindableProperty BackgroundColorProperty            = BindableProperty.Create(nameof(BackgroundColor), typeof(Color), typeof(CustomEditor), DefaultResource.InputSecondaryBackgroundColor);
	public static readonly BindableProperty BackgroundDisabledColorProperty    = BindableProperty.Create(nameof(BackgroundDisabledColor), typeof(Color), typeof(CustomEditor), DefaultResource.InputSecondaryBackgroundDisabledColor);
	public static readonly BindableProperty BackgroundFocusedColorProperty     = BindableProperty.Create(nameof(BackgroundFocusedColor), typeof(Color), typeof(CustomEditor), DefaultResource.InputSecondaryBackgroundFocusedColor);
	public static readonly BindableProperty BorderModeProperty                 = BindableProperty.Create(nameof(BorderMode), typeof(BorderModeEnum), typeof(CustomEditor), BorderModeEnum.IfText);
	/// <summary>
	/// The width is in device-independent units. The handler converts it to pixels for the full
	/// border and also uses it for the bottom-border stop ratio.
	/// </summary>
	public static readonly BindableProperty BorderWidthProperty                = BindableProperty.Create(nameof(BorderWidth), typeof(double), typeof(CustomEditor), 1.0);
	public static readonly BindableProperty BorderColorProperty                = BindableProperty.Create(nameof(BorderColor), typeof(Color), typeof(CustomEditor), DefaultResource.InputSecondaryBorderColor);
	public static readonly BindableProperty BorderDisabledColorProperty        = BindableProperty.Create(nameof(BorderDisabledColor), typeof(Color), typeof(CustomEditor), DefaultResource.InputSecondaryBorderDisabledColor);
	public static readonly BindableProperty BorderFocusedColorProperty         = BindableProperty.Create(nameof(BorderFocusedColor), typeof(Color), typeof(CustomEditor), DefaultResource.InputSecondaryBorderHoverFocusedColor);
	public static readonly BindableProperty Android_BorderPressedColorProperty = BindableProperty.Create(nameof(Android_BorderPressedColor), typeof(Color), typeof(CustomEditor), DefaultResource.InputSecondaryBorderHoverFocusedColor);
	
	public static readonly BindableProperty Android_BorderFocusedPressedColorProperty = BindableProperty.Create(nameof(Android_BorderFocusedPressedColor), typeof(Color), typeof(CustomEditor), DefaultResource.InputSecondaryBorderHoverFocusedColor);
	/// <summary>
	/// With Thickness(5, 0), left and right are 5 and top and bottom are 0.
	/// </summary>
	public static readonly BindableProperty PaddingProperty                           = BindableProperty.Create(nameof(Padding), typeof(Thickness), typeof(CustomEditor), new Thickness(5, 0));
	public static readonly BindableProperty PlaceholderDisabledColorProperty          = BindableProperty.Create(nameof(PlaceholderDisabledColor), typeof(Color), typeof(CustomEditor), DefaultResource.InputSecondaryPlaceholderDisabledColor);
	public static readonly BindableProperty TextDisabledColorProperty                 = BindableProperty.Create(nameof(TextDisabledColor), typeof(Color), typeof(CustomEditor), DefaultResource.InputSecondaryTextDisabledColor);
	/// <summary>
	/// The radius is in device-independent units and is converted to pixels by the handler.
	/// </summary>
	public static readonly BindableProperty CornerRadiusProperty                      = BindableProperty.Create(nameof(CornerRadius), typeof(int), typeof(CustomEditor), 0);

	#endregion

	#region Events

	public event PropertyChangedEventHandler? OnBorderVisibleChanged;

	#endregion

	#region Enums

	/// <summary>
	/// This is a plain field, not a bindable property. The only notification is
	/// OnBorderVisibleChanged, and it fires only when the value actually flips.
	/// </summary>
	private bool _isBorderVisible;

	public bool IsBorderVisible
	{
		get => _isBorderVisible;
		set
		{
			if (value == _isBorderVisible)
				return;
			_isBorderVisible = value;
			OnBorderVisibleChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsBorderVisible)));
		}
	}

	public VariantEnum Variant
	{
		get => (VariantEnum)GetValue(VariantProperty);
		set => SetValue(VariantProperty, value);
	}

	public BorderModeEnum BorderMode
	{
		get => (BorderModeEnum)GetValue(BorderModeProperty);
		set => SetValue(BorderModeProperty, value);
	}

	public Color? PlaceholderDisabledColor
	{
		get => (Color)GetValue(PlaceholderDisabledColorProperty);
		set => SetValue(PlaceholderDisabledColorProperty, value);
	}

	public Color? TextDisabledColor
	{
		get => (Color)GetValue(TextDisabledColorProperty);
		set => SetValue(TextDisabledColorProperty, value);
	}

	public Color? BackgroundColor
	{
		get => (Color)GetValue(BackgroundColorProperty);
		set => SetValue(BackgroundColorProperty, value);
	}

	public Color? BackgroundDisabledColor
	{
		get => (Color)GetValue(BackgroundDisabledColorProperty);
		set => SetValue(BackgroundDisabledColorProperty, value);
	}

	public Color? BackgroundFocusedColor
	{
		get => (Color)GetValue(BackgroundFocusedColorProperty);
		set => SetValue(BackgroundFocusedColorProperty, value);
	}

	public Color? BorderColor
	{
		get => (Color)GetValue(BorderColorProperty);
		set => SetValue(BorderColorProperty, value);
	}

	public Color? Android_BorderPressedColor
	{
		get => (Color)GetValue(Android_BorderPressedColorProperty);
		set => SetValue(Android_BorderPressedColorProperty, value);
	}

	public Color? BorderDisabledColor
	{
		get => (Color)GetValue(BorderDisabledColorProperty);
		set => SetValue(BorderDisabledColorProperty, value);
	}

	public Color? BorderFocusedColor
	{
		get => (Color)GetValue(BorderFocusedColorProperty);
		set => SetValue(BorderFocusedColorProperty, value);
	}

	public Color? Android_BorderFocusedPressedColor
	{
		get => (Color)GetValue(Android_BorderFocusedPressedColorProperty);
		set => SetValue(Android_BorderFocusedPressedColorProperty, value);
	}

	public double BorderWidth
	{
		get => (double)GetValue(BorderWidthProperty);
		set => SetValue(BorderWidthProperty, value);
	}

	public int CornerRadius
	{
		get => (int)GetValue(CornerRadiusProperty);
		set => SetValue(CornerRadiusProperty, value);
	}

	public Thickness Padding
	{
		get => (Thickness)GetValue(PaddingProperty);
		set => SetValue(PaddingProperty, value);
	}

	public enum BorderModeEnum
	{
		/// <summary>
		/// This is the default mode, so a new bottom-border editor shows no border until it has
		/// text or focus.
		/// </summary>
		IfText,
		Never,
		Always,
		// The names the app's styles (011 StaticStyle) set.
		Outline,
		OutlineError,
	}

	public enum VariantEnum
	{
		FullBorder,
		BottomBorder,
		Filled,
		Outlined,
	}

	#endregion
}
