/*
 * Keeps the native Switch's ThumbColor and OnColor in step with seven extra bindable colours,
 * picking the ones that match the current toggled and enabled state. OnPropertyChanged watches the
 * state and colour properties and calls UpdateColors, which writes the chosen colours back. The
 * _updating flag marks those writes so they are not mistaken for a colour set from outside. A
 * ThumbColor set from outside is kept in _thumbColor and is the fallback whenever no state colour
 * is given.
 */
using System.Runtime.CompilerServices;
using JalbeRa.Services;

namespace JalbeRa.Controls;

/// <summary>
/// Switch with thumb and track colours for each of its states (on or off, enabled or not): the
/// colours of the current state are put into ThumbColor and OnColor.
/// </summary>
[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomSwitch : Switch
{
	/// <summary>
	/// Looked up on each access; when no service is registered, the constructor leaves the switch's
	/// own style in place.
	/// </summary>
	protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();

	private Color? _thumbColor;

	public CustomSwitch()
	{
		var style = _defaultStyleService?.GetDefaultStyle<CustomSwitch>(this);
		if (style != null)
			Style = style;
	}

	protected override void OnPropertyChanged([CallerMemberName] string? propertyName = null)
	{
		base.OnPropertyChanged(propertyName);

		switch (propertyName)
		{
			// Skipped while UpdateColors itself writes ThumbColor, so only an outside value
			// becomes the base colour; without the guard, the first derived colour would replace
			// that base.
			case nameof(ThumbColor) when !_updating:
				_thumbColor = ThumbColor;
				UpdateColors();
				break;
			case nameof(IsToggled):
			case nameof(IsEnabled):
			case nameof(ThumbCheckedColor):
			case nameof(ThumbDisabledColor):
			case nameof(ThumbCheckedDisabledColor):
			case nameof(TrackColor):
			case nameof(TrackCheckedColor):
			case nameof(TrackDisabledColor):
			case nameof(TrackCheckedDisabledColor):
				UpdateColors();
				break;
		}
	}

	private bool _updating;

	private void UpdateColors()
	{
		_updating = true;
		try
		{
			// E.g. toggled but disabled, with only ThumbDisabledColor set, gives that colour; off
			// and enabled always gives the base colour, which stays null until ThumbColor is set
			// from outside.
			ThumbColor = (IsToggled, IsEnabled) switch
			{
				(true, true) => ThumbCheckedColor ?? _thumbColor,
				(true, false) => ThumbCheckedDisabledColor ?? ThumbDisabledColor ?? _thumbColor,
				(false, false) => ThumbDisabledColor ?? _thumbColor,
				_ => _thumbColor,
			};
			// Only the on-track colour is driven here; when the chosen colour is null, OnColor
			// keeps its current value rather than being cleared.
			OnColor = (IsEnabled ? TrackCheckedColor : TrackCheckedDisabledColor) ?? OnColor;
		}
		finally
		{
			// Reset in finally so that a failing setter cannot leave later outside ThumbColor
			// changes ignored.
			_updating = false;
		}
	}

	/// <summary>
	/// Each defaults to null, meaning no colour for that state, so the fallbacks in UpdateColors
	/// apply.
	/// </summary>
	public static readonly BindableProperty ThumbCheckedColorProperty         = BindableProperty.Create(nameof(ThumbCheckedColor), typeof(Color), typeof(CustomSwitch), null);
	public static readonly BindableProperty ThumbDisabledColorProperty        = BindableProperty.Create(nameof(ThumbDisabledColor), typeof(Color), typeof(CustomSwitch), null);
	public static readonly BindableProperty ThumbCheckedDisabledColorProperty = BindableProperty.Create(nameof(ThumbCheckedDisabledColor), typeof(Color), typeof(CustomSwitch), null);
	public static readonly BindableProperty TrackColorProperty                = BindableProperty.Create(nameof(TrackColor), typeof(Color), typeof(CustomSwitch), null);
	public static readonly BindableProperty TrackCheckedColorProperty         = BindableProperty.Create(nameof(TrackCheckedColor), typeof(Color), typeof(CustomSwitch), null);
	public static readonly BindableProperty TrackDisabledColorProperty        = BindableProperty.Create(nameof(TrackDisabledColor), typeof(Color), typeof(CustomSwitch), null);
	public static readonly BindableProperty TrackCheckedDisabledColorProperty = BindableProperty.Create(nameof(TrackCheckedDisabledColor), typeof(Color), typeof(CustomSwitch), null);

	public Color? ThumbCheckedColor { get => (Color)GetValue(ThumbCheckedColorProperty); set => SetValue(ThumbCheckedColorProperty, value); }
	public Color? ThumbDisabledColor { get => (Color)GetValue(ThumbDisabledColorProperty); set => SetValue(ThumbDisabledColorProperty, value); }
	public Color? ThumbCheckedDisabledColor { get => (Color)GetValue(ThumbCheckedDisabledColorProperty); set => SetValue(ThumbCheckedDisabledColorProperty, value); }
	/// <summary>
	/// The off and disabled track colours are the platform's to draw; MAUI's switch has no off colour.
	/// </summary>
	public Color? TrackColor { get => (Color)GetValue(TrackColorProperty); set => SetValue(TrackColorProperty, value); }
	public Color? TrackCheckedColor { get => (Color)GetValue(TrackCheckedColorProperty); set => SetValue(TrackCheckedColorProperty, value); }
	public Color? TrackDisabledColor { get => (Color)GetValue(TrackDisabledColorProperty); set => SetValue(TrackDisabledColorProperty, value); }
	public Color? TrackCheckedDisabledColor { get => (Color)GetValue(TrackCheckedDisabledColorProperty); set => SetValue(TrackCheckedDisabledColorProperty, value); }
}
