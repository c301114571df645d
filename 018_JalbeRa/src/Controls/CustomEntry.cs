/*
 * Adds input masking and a set of appearance values to the platform text entry. The constructor
 * takes a style from the registered default-style service when one answers. After that, each
 * change to Text, Mask or MaskType reaches ApplyMask through the OnPropertyChanged override.
 * ApplyMask may write Text itself, which re-enters the same override, so the masking runs
 * re-entrantly and keeps its only state, the last accepted text, in _lastValidText. ToMask is
 * public and static, so it can be used without an entry. The colour, border, padding and corner
 * values are only stored: nothing in this class reads them.
 */
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using JalbeRa.Services;

namespace JalbeRa.Controls;

/// <summary>
/// Entry with state colours for its background, border, text and placeholder, and an input mask:
/// with MaskType Mask each X of Mask takes one typed character and the other characters are put in
/// by the entry, e.g. "5145550199" in "(XXX) XXX-XXXX" shows "(514) 555-0199"; with MaskType Regex a
/// change that makes the text stop matching Mask is undone.
/// </summary>
[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomEntry : Entry
{
	/// <summary>
	/// Looked up through DependencyService at each access, so it is null until an
	/// IDefaultStyleService is registered, and the null-conditional call below then leaves the
	/// style alone.
	/// </summary>
	protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();

	public CustomEntry()
	{
		var style = _defaultStyleService?.GetDefaultStyle<CustomEntry>(this);
		// A null answer, whether from a missing service or from a service with no style for this
		// control, keeps the inherited Style.
		if (style != null)
			Style = style;
	}

	protected override void OnPropertyChanged([CallerMemberName] string? propertyName = null)
	{
		// The base call runs first, so listeners are told of the raw value before ApplyMask may
		// replace it; one typed change can therefore raise two notifications, the raw text and
		// then the masked text.
		base.OnPropertyChanged(propertyName);

		// Mask and MaskType are included so that changing the rule re-checks text that is already
		// there.
		if (propertyName is nameof(Text) or nameof(Mask) or nameof(MaskType))
			ApplyMask();
	}

	/// <summary>
	/// Puts the text into the mask's form; setting the masked text comes back here once and then
	/// finds nothing left to change.
	/// </summary>
	private void ApplyMask()
	{
		// With no text or no mask nothing is checked, and the text, even when null or empty,
		// becomes the one a later Regex rejection falls back to.
		if (string.IsNullOrEmpty(Text) || string.IsNullOrEmpty(Mask))
		{
			_lastValidText = Text;
			return;
		}

		// MaskTypeEnum.Default has no case, so it goes straight to recording the text as accepted.
		switch (MaskType)
		{
			case MaskTypeEnum.Mask:
				// Take "514555" with "(XXX) XXX-XXXX". ToMask gives "(514) 555", and setting Text
				// calls back here. ToMask of "(514) 555" strips the fixed characters back to
				// "514555" and gives "(514) 555" again, so the comparison stops a further set. A
				// text made only of fixed characters becomes "".
				string masked = ToMask(Text, Mask);
				if (masked != Text)
					Text = masked;
				break;
			case MaskTypeEnum.Regex:
				// IsMatch succeeds when the pattern matches anywhere in the text, so only ^ and $
				// in Mask make it govern the whole entry. The restoring assignment re-enters
				// ApplyMask before this call returns.
				if (!Regex.IsMatch(Text, Mask))
				{
					Text = _lastValidText;
					return;
				}
				break;
		}
		// Also reached after a re-entrant masking call, when Text already holds the masked form,
		// so both calls record the same value.
		_lastValidText = Text;
	}

	/// <summary>
	/// Starts null, so when the first non-empty text is rejected, the entry is cleared.
	/// </summary>
	private string? _lastValidText;

	/// <summary>
	/// The typed characters, without the mask's own ones, laid into the X slots; the mask's own
	/// characters are added up to the last typed one, and typing past the mask's end is dropped.
	/// </summary>
	public static string ToMask(string text, string mask)
	{
		// Any typed character equal to one of the mask's fixed characters is removed wherever it
		// stands. A typed X is kept, since X is taken out of the fixed set first.
		var typed = new Queue<char>(text.Where(c => !mask.Replace("X", string.Empty).Contains(c)));
		var result = new System.Text.StringBuilder();
		foreach (char slot in mask)
		{
			// Checked before each slot. For example, "5145" in "(XXX) XXX-XXXX" gives "(514) 5".
			if (typed.Count == 0)
				break;
			result.Append(slot == 'X' ? typed.Dequeue() : slot);
		}
		return result.ToString();
	}

	#region BindableProperties

	/// <summary>
	/// Holds an X template or a regular expression, as MaskType says. Its null default means
	/// ApplyMask checks nothing.
	/// </summary>
	public static readonly BindableProperty MaskProperty                        = BindableProperty.Create(nameof(Mask), typeof(string), typeof(CustomEntry), null);
	public static readonly BindableProperty MaskTypeProperty                    = BindableProperty.Create(nameof(MaskType), typeof(MaskTypeEnum), typeof(CustomEntry), MaskTypeEnum.Default);
	public static readonly BindableProperty VariantProperty                     = BindableProperty.Create(nameof(Variant), typeof(VariantEnum), typeof(CustomEntry), VariantEnum.FullBorder);
	public static readonly BindableProperty BorderModeProperty                  = BindableProperty.Create(nameof(BorderMode), typeof(BorderModeEnum), typeof(CustomEntry), BorderModeEnum.Outline);
	/// <summary>
	/// Declared anew under the name BackgroundColor, so it is a separate property from
	/// VisualElement's. Code typed as CustomEntry reaches this one, and code working through a base
	/// type reaches the inherited one.
	/// </summary>
	public static readonly BindableProperty BackgroundColorProperty             = BindableProperty.Create(nameof(BackgroundColor), typeof(Color), typeof(CustomEntry), DefaultResource.InputSecondaryBackgroundColor);
	public static readonly BindableProperty BackgroundDisabledColorProperty     = BindableProperty.Create(nameof(BackgroundDisabledColor), typeof(Color), typeof(CustomEntry), DefaultResource.InputSecondaryBackgroundDisabledColor);
	public static readonly BindableProperty BackgroundFocusedColorProperty      = BindableProperty.Create(nameof(BackgroundFocusedColor), typeof(Color), typeof(CustomEntry), DefaultResource.InputSecondaryBackgroundFocusedColor);
	/// <summary>
	/// Each default has the declared type, hence 1.0 for this double width and the int 0 for
	/// CornerRadius.
	/// </summary>
	public static readonly BindableProperty BorderWidthProperty                 = BindableProperty.Create(nameof(BorderWidth), typeof(double), typeof(CustomEntry), 1.0);
	public static readonly BindableProperty BorderColorProperty                 = BindableProperty.Create(nameof(BorderColor), typeof(Color), typeof(CustomEntry), DefaultResource.InputSecondaryBorderColor);
	public static readonly BindableProperty BorderDisabledColorProperty         = BindableProperty.Create(nameof(BorderDisabledColor), typeof(Color), typeof(CustomEntry), DefaultResource.InputSecondaryBorderDisabledColor);
	public static readonly BindableProperty BorderFocusedColorProperty          = BindableProperty.Create(nameof(BorderFocusedColor), typeof(Color), typeof(CustomEntry), DefaultResource.InputSecondaryBorderHoverFocusedColor);
	/// <summary>
	/// Both Android_ colours default to the same colour as BorderFocusedColor, so pressed and
	/// focused borders look alike until they are set.
	/// </summary>
	public static readonly BindableProperty Android_BorderPressedColorProperty  = BindableProperty.Create(nameof(Android_BorderPressedColor), typeof(Color), typeof(CustomEntry), DefaultResource.InputSecondaryBorderHoverFocusedColor);
	public static readonly BindableProperty Android_BorderFocusedPressedColorProperty = BindableProperty.Create(nameof(Android_BorderFocusedPressedColor), typeof(Color), typeof(CustomEntry), DefaultResource.InputSecondaryBorderHoverFocusedColor);
	/// <summary>
	/// Thickness(5, 0) is 5 on the left and right and 0 on the top and bottom.
	/// </summary>
	public static readonly BindableProperty PaddingProperty                     = BindableProperty.Create(nameof(Padding), typeof(Thickness), typeof(CustomEntry), new Thickness(5, 0));
	public static readonly BindableProperty PlaceholderDisabledColorProperty    = BindableProperty.Create(nameof(PlaceholderDisabledColor), typeof(Color), typeof(CustomEntry), DefaultResource.InputSecondaryPlaceholderDisabledColor);
	public static readonly BindableProperty TextDisabledColorProperty           = BindableProperty.Create(nameof(TextDisabledColor), typeof(Color), typeof(CustomEntry), DefaultResource.InputSecondaryTextDisabledColor);
	public static readonly BindableProperty CornerRadiusProperty                = BindableProperty.Create(nameof(CornerRadius), typeof(int), typeof(CustomEntry), 0);

	#endregion

	public string? Mask { get => (string)GetValue(MaskProperty); set => SetValue(MaskProperty, value); }
	public MaskTypeEnum MaskType { get => (MaskTypeEnum)GetValue(MaskTypeProperty); set => SetValue(MaskTypeProperty, value); }
	public VariantEnum Variant { get => (VariantEnum)GetValue(VariantProperty); set => SetValue(VariantProperty, value); }
	public BorderModeEnum BorderMode { get => (BorderModeEnum)GetValue(BorderModeProperty); set => SetValue(BorderModeProperty, value); }
	/// <summary>
	/// The colour getters cast to Color and return it as Color?, so a stored null comes back as
	/// null.
	/// </summary>
	public Color? BackgroundColor { get => (Color)GetValue(BackgroundColorProperty); set => SetValue(BackgroundColorProperty, value); }
	public Color? BackgroundDisabledColor { get => (Color)GetValue(BackgroundDisabledColorProperty); set => SetValue(BackgroundDisabledColorProperty, value); }
	public Color? BackgroundFocusedColor { get => (Color)GetValue(BackgroundFocusedColorProperty); set => SetValue(BackgroundFocusedColorProperty, value); }
	public double BorderWidth { get => (double)GetValue(BorderWidthProperty); set => SetValue(BorderWidthProperty, value); }
	public Color? BorderColor { get => (Color)GetValue(BorderColorProperty); set => SetValue(BorderColorProperty, value); }
	public Color? BorderDisabledColor { get => (Color)GetValue(BorderDisabledColorProperty); set => SetValue(BorderDisabledColorProperty, value); }
	public Color? BorderFocusedColor { get => (Color)GetValue(BorderFocusedColorProperty); set => SetValue(BorderFocusedColorProperty, value); }
	public Color? Android_BorderPressedColor { get => (Color)GetValue(Android_BorderPressedColorProperty); set => SetValue(Android_BorderPressedColorProperty, value); }
	public Color? Android_BorderFocusedPressedColor { get => (Color)GetValue(Android_BorderFocusedPressedColorProperty); set => SetValue(Android_BorderFocusedPressedColorProperty, value); }
	public Thickness Padding { get => (Thickness)GetValue(PaddingProperty); set => SetValue(PaddingProperty, value); }
	public Color? PlaceholderDisabledColor { get => (Color)GetValue(PlaceholderDisabledColorProperty); set => SetValue(PlaceholderDisabledColorProperty, value); }
	public Color? TextDisabledColor { get => (Color)GetValue(TextDisabledColorProperty); set => SetValue(TextDisabledColorProperty, value); }
	public int CornerRadius { get => (int)GetValue(CornerRadiusProperty); set => SetValue(CornerRadiusProperty, value); }

	/// <summary>
	/// Default leaves the text as typed, Mask lays it into ToMask's X template, and Regex undoes
	/// changes that stop matching.
	/// </summary>
	public enum MaskTypeEnum { Default, Mask, Regex }

	public enum VariantEnum { FullBorder, BottomBorder, Filled, Outlined }

	public enum BorderModeEnum { Outline, OutlineError }
}
