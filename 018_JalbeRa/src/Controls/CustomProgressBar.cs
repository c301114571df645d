using System.Runtime.CompilerServices;
using Microsoft.Maui.Graphics;
using JalbeRa.Services;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomProgressBar : ProgressBar
{
	/// <summary>
	/// Only the disabled fill color is declared here; the enabled fill color is the inherited
	/// ProgressColor, which the handler pairs with this one.
	/// </summary>
	public static readonly BindableProperty ProgressBarProgressDisabledColorProperty = BindableProperty.Create(
		nameof(ProgressBarProgressDisabledColor), typeof(Color), typeof(CustomProgressBar), DefaultResource.ButtonPrimaryBackgroundDisabledColor);

	/// <summary>
	/// The secondary colors tint the track behind the fill, not a second progress value.
	/// </summary>
	public static readonly BindableProperty ProgressBarSecondaryProgressColorProperty = BindableProperty.Create(
		nameof(ProgressBarSecondaryProgressColor), typeof(Color), typeof(CustomProgressBar), DefaultResource.BackgroundColor);

	public static readonly BindableProperty ProgressBarSecondaryProgressDisabledColorProperty = BindableProperty.Create(
		nameof(ProgressBarSecondaryProgressDisabledColor), typeof(Color), typeof(CustomProgressBar), DefaultResource.ButtonPrimaryForegroundDisabledColor);

	/// <summary>
	/// Resolved on every access; a null service leaves the style unset.
	/// </summary>
	protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();

	public CustomProgressBar()
	{
		// The style is applied in the constructor, so values set later in XAML or code override
		// its setters.
		var style = _defaultStyleService?.GetDefaultStyle<CustomProgressBar>(this);

		if (style != null)
		{
			Style = style;
		}
	}

	/// <summary>
	/// Every property change is forwarded so the handler can re-tint the native bar; the handler
	/// ignores names it does not map.
	/// </summary>
	protected override void OnPropertyChanged([CallerMemberName] string? propertyName = null)
	{
		base.OnPropertyChanged(propertyName);

#if ANDROID
		(Handler as CustomProgressBarHandler)?.OnPropertyChanged(propertyName);
#endif
	}

	/// <summary>
	/// Re-applies all tints when a handler attaches, since changes made before attachment had no
	/// handler to reach.
	/// </summary>
	protected override void OnHandlerChanged()
	{
		base.OnHandlerChanged();

#if ANDROID
		(Handler as CustomProgressBarHandler)?.InitialUpdates();
#endif
	}

	public Color ProgressBarProgressDisabledColor
	{
		get { return (Color)GetValue(ProgressBarProgressDisabledColorProperty); }
		set { SetValue(ProgressBarProgressDisabledColorProperty, value); }
	}

	public Color ProgressBarSecondaryProgressColor
	{
		get { return (Color)GetValue(ProgressBarSecondaryProgressColorProperty); }
		set { SetValue(ProgressBarSecondaryProgressColorProperty, value); }
	}

	public Color ProgressBarSecondaryProgressDisabledColor
	{
		get { return (Color)GetValue(ProgressBarSecondaryProgressDisabledColorProperty); }
		set { SetValue(ProgressBarSecondaryProgressDisabledColorProperty, value); }
	}
}
