/*
 * Defines a round radio button whose visuals are three stacked 20×20 ellipses, for the fill, the
 * checked ring and the outline, placed beside the button's content. The constructor applies an
 * optional default style and installs a code-built control template, which also stores the three
 * ellipses in fields. Changes to IsChecked, IsEnabled, IsFocused, Style or any colour property
 * arrive in OnPropertyChanged, which calls the matching Update method. Each Update method computes
 * a target from the Effective properties and animates toward it from the current value, or sets it
 * at once when TransitionDurationMs is 0.
 */
using System.Runtime.CompilerServices;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using JalbeRa.Services;
using static JalbeRa.Controls.HapticButton;
using Binding = Microsoft.Maui.Controls.Binding;
using Grid = Microsoft.Maui.Controls.Grid;
using RadioButton = Microsoft.Maui.Controls.RadioButton;
using View = Microsoft.Maui.Controls.View;

namespace JalbeRa.Controls
{
	/// <summary>
	/// Radio button that draws its own indicator; every colour it uses is a bindable property, with
	/// separate values for the disabled, focused and checked states.
	/// </summary>
	[XamlCompilation(XamlCompilationOptions.Compile)]
	public class SpecialRadioButton : RadioButton
	{
		#region Constants
		/// <summary>
		/// Stroke width of the checked ring on the 20-unit ellipse; when unchecked, the ring
		/// shrinks to the outline's thickness instead.
		/// </summary>
		private const double CheckmarkRingThickness = 6d;
		#endregion


		#region Fields
		/// <summary>
		/// Set only inside BuildControlTemplate, so they stay null until the template is built;
		/// every Update method except the label one checks for null first.
		/// </summary>
		protected Ellipse _background;
		protected Ellipse _outline;
		protected Ellipse _checkmark;
		#endregion


		#region Statics
		/// <summary>
		/// Milliseconds each colour, thickness or opacity change takes; 0 makes every Update method
		/// assign the target directly without animating.
		/// </summary>
		public static readonly BindableProperty TransitionDurationMsProperty = BindableProperty.Create(nameof(TransitionDurationMs), typeof(uint), typeof(CustomRadioButton), (uint)250, BindingMode.TwoWay);


		public static readonly BindableProperty LabelColorProperty = BindableProperty.Create(nameof(LabelColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.ForegroundColor, BindingMode.TwoWay);


		public static readonly BindableProperty LabelDisabledColorProperty = BindableProperty.Create(nameof(LabelDisabledColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.ForegroundColor, BindingMode.TwoWay);


		public static readonly BindableProperty SpacingProperty = BindableProperty.Create(nameof(Spacing), typeof(double), typeof(SpecialRadioButton), 6d, BindingMode.TwoWay);


		public static readonly BindableProperty BoxVerticalOptionsProperty = BindableProperty.Create(nameof(BoxVerticalOptions), typeof(LayoutOptions), typeof(SpecialRadioButton), LayoutOptions.Center, BindingMode.TwoWay);


		public static readonly BindableProperty CheckmarkColorProperty = BindableProperty.Create(nameof(CheckmarkColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.BrandPrimary, BindingMode.TwoWay);


		public static readonly BindableProperty CheckmarkDisabledColorProperty = BindableProperty.Create(nameof(CheckmarkDisabledColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.InputSecondaryBorderDisabledColor, BindingMode.TwoWay);


		public static readonly BindableProperty CheckmarkFocusedColorProperty = BindableProperty.Create(nameof(CheckmarkFocusedColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.InputSecondaryBorderHoverFocusedColor, BindingMode.TwoWay);


		public static readonly BindableProperty CheckedFillColorProperty = BindableProperty.Create(nameof(CheckedFillColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.BackgroundColor, BindingMode.TwoWay);


		public static readonly BindableProperty CheckedDisabledFillColorProperty = BindableProperty.Create(nameof(CheckedDisabledFillColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.BackgroundColor, BindingMode.TwoWay);


		public static readonly BindableProperty UncheckedFillColorProperty = BindableProperty.Create(nameof(UncheckedFillColor), typeof(Color), typeof(SpecialRadioButton), Colors.Transparent, BindingMode.TwoWay);


		public static readonly BindableProperty UncheckedDisabledFillColorProperty = BindableProperty.Create(nameof(UncheckedDisabledFillColor), typeof(Color), typeof(SpecialRadioButton), Colors.Transparent, BindingMode.TwoWay);


		public static readonly BindableProperty OutlineColorProperty = BindableProperty.Create(nameof(OutlineColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.ForegroundColor, BindingMode.TwoWay);


		public static readonly BindableProperty OutlineDisabledColorProperty = BindableProperty.Create(nameof(OutlineDisabledColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.Grey500, BindingMode.TwoWay);


		public static readonly BindableProperty OutlineFocusedColorProperty = BindableProperty.Create(nameof(OutlineFocusedColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.InputSecondaryBorderHoverFocusedColor, BindingMode.TwoWay);


		public static readonly BindableProperty OutlineCheckedColorProperty = BindableProperty.Create(nameof(OutlineCheckedColor), typeof(Color), typeof(SpecialRadioButton), DefaultResource.BrandPrimary, BindingMode.TwoWay);
		#endregion


		/// <summary>
		/// Assigns the style to the base class and then applies it again through
		/// StyleHelper.ApplyCustomStyle, so custom properties are set from the same style object.
		/// </summary>
		public Style Style
		{
			get => base.Style;
			set => StyleHelper.ApplyCustomStyle(this, base.Style = value);
		}


		public uint TransitionDurationMs
		{
			get => (uint)GetValue(TransitionDurationMsProperty);
			set => SetValue(TransitionDurationMsProperty, value);
		}


		public Color LabelColor
		{
			get => (Color)GetValue(LabelColorProperty);
			set => SetValue(LabelColorProperty, value);
		}


		public Color LabelDisabledColor
		{
			get => (Color)GetValue(LabelDisabledColorProperty);
			set => SetValue(LabelDisabledColorProperty, value);
		}


		public double Spacing
		{
			get => (double)GetValue(SpacingProperty);
			set => SetValue(SpacingProperty, value);
		}


		public LayoutOptions BoxVerticalOptions
		{
			get => (LayoutOptions)GetValue(BoxVerticalOptionsProperty);
			set => SetValue(BoxVerticalOptionsProperty, value);
		}


		public Color CheckmarkColor
		{
			get => (Color)GetValue(CheckmarkColorProperty);
			set => SetValue(CheckmarkColorProperty, value);
		}


		public Color CheckmarkDisabledColor
		{
			get => (Color)GetValue(CheckmarkDisabledColorProperty);
			set => SetValue(CheckmarkDisabledColorProperty, value);
		}


		public Color CheckmarkFocusedColor
		{
			get => (Color)GetValue(CheckmarkFocusedColorProperty);
			set => SetValue(CheckmarkFocusedColorProperty, value);
		}


		public Color CheckedFillColor
		{
			get => (Color)GetValue(CheckedFillColorProperty);
			set => SetValue(CheckedFillColorProperty, value);
		}


		public Color CheckedDisabledFillColor
		{
			get => (Color)GetValue(CheckedDisabledFillColorProperty);
			set => SetValue(CheckedDisabledFillColorProperty, value);
		}


		public Color UncheckedFillColor
		{
			get => (Color)GetValue(UncheckedFillColorProperty);
			set => SetValue(UncheckedFillColorProperty, value);
		}


		public Color UncheckedDisabledFillColor
		{
			get => (Color)GetValue(UncheckedDisabledFillColorProperty);
			set => SetValue(UncheckedDisabledFillColorProperty, value);
		}


		public Color OutlineColor
		{
			get => (Color)GetValue(OutlineColorProperty);
			set => SetValue(OutlineColorProperty, value);
		}


		public Color OutlineDisabledColor
		{
			get => (Color)GetValue(OutlineDisabledColorProperty);
			set => SetValue(OutlineDisabledColorProperty, value);
		}


		public Color OutlineFocusedColor
		{
			get => (Color)GetValue(OutlineFocusedColorProperty);
			set => SetValue(OutlineFocusedColorProperty, value);
		}


		public Color OutlineCheckedColor
		{
			get => (Color)GetValue(OutlineCheckedColorProperty);
			set => SetValue(OutlineCheckedColorProperty, value);
		}


		/// <summary>
		/// Order of precedence is disabled, then focused, then checked, then default; an enabled,
		/// focused and checked button gets OutlineFocusedColor, not OutlineCheckedColor.
		/// </summary>
		public Color EffectiveOutlineColor => !IsEnabled ? OutlineDisabledColor : IsFocused ? OutlineFocusedColor : IsChecked ? OutlineCheckedColor : OutlineColor;
		/// <summary>
		/// Ignores IsChecked; whether the ring shows is decided by EffectiveCheckmarkOpacity, which
		/// is 1 when checked and 0 otherwise.
		/// </summary>
		public Color EffectiveCheckmarkColor => !IsEnabled ? CheckmarkDisabledColor : IsFocused ? CheckmarkFocusedColor : CheckmarkColor;
		public double EffectiveCheckmarkOpacity => IsChecked ? 1d : 0d;
		/// <summary>
		/// Picks one of four fills from the checked and enabled states; for example checked and
		/// disabled gives CheckedDisabledFillColor, and unchecked and enabled gives
		/// UncheckedFillColor.
		/// </summary>
		public Color EffectiveFillBackgroundColor => IsChecked ? (IsEnabled ? CheckedFillColor : CheckedDisabledFillColor) : (IsEnabled ? UncheckedFillColor : UncheckedDisabledFillColor);


		#region Statics
		/// <summary>
		/// Looked up again from DependencyService on each access; it may be null when no
		/// implementation is registered, which the constructor allows for.
		/// </summary>
		private static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();
		#endregion


		#region Constructors
		public SpecialRadioButton()
		{
			// Setting Style goes through the property setter above, so the custom style is applied
			// before the template exists; the Update calls it triggers do nothing yet because the
			// ellipse fields are still null.
			var defaultStyle = _defaultStyleService?.GetDefaultStyle<SpecialRadioButton>(this);

			if (defaultStyle != null)
			{
				Style = defaultStyle;
			}

			// The template is built lazily by the framework through this factory, and that is when
			// the ellipse fields get their values.
			ControlTemplate = new ControlTemplate(BuildControlTemplate);
		}
		#endregion


		#region Overrides
		protected override void OnPropertyChanged([CallerMemberName] string propertyName = null)
		{
			base.OnPropertyChanged(propertyName);

			// Each state change refreshes only the visuals that depend on it; IsChecked and
			// IsEnabled touch all four parts, while focus affects only the ring and outline
			// colours.
			switch (propertyName)
			{
				case nameof(Style):
					// A null style skips the refresh, so clearing the style leaves the current
					// colours in place.
					if (Style is not null)
					{
						StyleHelper.ApplyCustomStyle(this, Style);
						UpdateAll();
					}
					break;
				case nameof(IsChecked):
				case nameof(IsEnabled):
					UpdateAll();
					break;
				case nameof(LabelColor):
				case nameof(LabelDisabledColor):
					UpdateLabelColor();
					break;
				case nameof(IsFocused):
					UpdateCheckmarkColor();
					UpdateOutlineColor();
					break;
				case nameof(CheckmarkColor):
				case nameof(CheckmarkDisabledColor):
				case nameof(CheckmarkFocusedColor):
					UpdateCheckmarkColor();
					break;
				case nameof(OutlineColor):
				case nameof(OutlineDisabledColor):
				case nameof(OutlineFocusedColor):
				case nameof(OutlineCheckedColor):
					UpdateOutlineColor();
					break;
				case nameof(CheckedFillColor):
				case nameof(CheckedDisabledFillColor):
				case nameof(UncheckedFillColor):
				case nameof(UncheckedDisabledFillColor):
					UpdateBackgroundColor();
					break;
			}
		}
		#endregion


		#region Functions
		/// <summary>
		/// Refreshes every part; each part uses its own animation name, so the four transitions run
		/// side by side.
		/// </summary>
		protected void UpdateAll()
		{
			UpdateLabelColor();
			UpdateBackgroundColor();
			UpdateOutlineColor();
			UpdateCheckmarkColor();
		}


		protected virtual void UpdateLabelColor()
		{
			// Starts from the current TextColor, so a change made during a running transition
			// continues from the colour reached so far.
			var fromColor = TextColor;
			var toColor = IsEnabled ? LabelColor : LabelDisabledColor;

			// Equal colours also skip the animation, so repeated refreshes with no real change do
			// nothing visible.
			if (TransitionDurationMs > 0 && toColor != fromColor)
			{
				// At each animation step v runs from 0 to 1 and mixes the start and target
				// colours; the finish callback sets the exact target so the last frame cannot stop
				// short.
				this.Animate(nameof(UpdateLabelColor),
					v => TextColor = fromColor.ToNonNullable().MixRgba(toColor, (float)v),
					length: TransitionDurationMs,
					finished: (v, f) => TextColor = toColor);
			}
			else
			{
				TextColor = toColor;
			}
		}


		protected void UpdateBackgroundColor()
		{
			if (_background is not null)
			{
				// Reads the current fill back from the ellipse; this relies on the fill being a
				// SolidColorBrush, which every assignment in this class keeps.
				var fromColor = (_background.Fill as SolidColorBrush).Color;
				var toColor = EffectiveFillBackgroundColor;

				if (TransitionDurationMs > 0 && toColor != fromColor)
				{
					this.Animate(nameof(UpdateBackgroundColor),
						v => _background.Fill = new SolidColorBrush(fromColor.ToNonNullable().MixRgba(toColor, (float)v)),
						length: TransitionDurationMs,
						finished: (v, f) => _background.Fill = new SolidColorBrush(toColor));
				}
				else
				{
					_background.Fill = new SolidColorBrush(toColor);
				}
			}
		}


		protected void UpdateCheckmarkColor()
		{
			if (_checkmark is not null)
			{
				// The ring animates colour, thickness and opacity together under one animation
				// name, so these three values cannot drift out of step.
				var fromColor = (_checkmark.Stroke as SolidColorBrush).Color;
				var toColor = EffectiveCheckmarkColor;

				var fromThickness = _checkmark.StrokeThickness;
				// When checking, the thickness goes from the outline's 2 up to 6 while opacity
				// goes from 0 to 1; unchecking reverses both, so the ring appears to shrink into
				// the outline as it fades.
				var toThickness = IsChecked ? CheckmarkRingThickness : _outline.StrokeThickness;

				var fromOpacity = _checkmark.Opacity;
				var toOpacity = EffectiveCheckmarkOpacity;

				// Any one of the three values differing is enough to start the animation, and the
				// other two are then interpolated between equal ends and stay constant.
				if (TransitionDurationMs > 0 && (toColor != fromColor || fromThickness != toThickness || fromOpacity != toOpacity))
				{
					this.Animate(nameof(UpdateCheckmarkColor), v =>
					{
						_checkmark.Stroke = new SolidColorBrush(fromColor.ToNonNullable().MixRgba(toColor, (float)v));
						_checkmark.StrokeThickness = ColorHelper.Interpolate(fromThickness, toThickness, v);
						_checkmark.Opacity = ColorHelper.Interpolate(fromOpacity, toOpacity, v);
					},
					length: TransitionDurationMs,
					finished: (v, f) =>
					{
						_checkmark.Stroke = new SolidColorBrush(toColor);
						_checkmark.StrokeThickness = toThickness;
						_checkmark.Opacity = toOpacity;
					});
				}
				else
				{
					_checkmark.Stroke = new SolidColorBrush(toColor);
					_checkmark.StrokeThickness = toThickness;
					_checkmark.Opacity = toOpacity;
				}
			}
		}


		protected void UpdateOutlineColor()
		{
			if (_outline is not null)
			{
				// The outline stroke is likewise read back as a SolidColorBrush, so the next
				// transition starts from whatever colour is showing.
				var fromColor = (_outline.Stroke as SolidColorBrush).Color;
				var toColor = EffectiveOutlineColor;

				if (TransitionDurationMs > 0 && toColor != fromColor)
				{
					this.Animate(nameof(UpdateOutlineColor),
						v => _outline.Stroke = new SolidColorBrush(fromColor.ToNonNullable().MixRgba(toColor, (float)v)),
						length: TransitionDurationMs,
						finished: (v, f) => _outline.Stroke = new SolidColorBrush(EffectiveOutlineColor));
				}
				else
				{
					_outline.Stroke = new SolidColorBrush(EffectiveOutlineColor);
				}
			}
		}
		#endregion


		#region Templates
		/// <summary>
		/// Structure of the radio button:
		/// Border
		/// │ - Its main properties (like BorderColor, HorizontalOptions, etc.) bind to the properties of the parent RadioButton control.
		/// └── Grid with 2 columns
		///     ├── Grid (column 0)
		///     │   │ - This grid holds the visual parts of the radio button
		///     │   ├── Ellipse (_background)
		///     │   │     - This is the background of the radio button
		///     │   ├── Ellipse (_checkmark)
		///     │   │     - This is the ring shown when checked
		///     │   └── Ellipse (_outline)
		///     │         - This is the outline of the radio button
		///     └── ContentPresenter (column 1)
		///           - displays the content of the RadioButton.
		/// </summary>
		protected View BuildControlTemplate()
		{
			// The border mirrors the templated parent's layout and transform values through the
			// bindings below, so setting Margin, Scale or Rotation on the radio button moves the
			// whole template.
			var border = new Border()
			{
				Margin = 0,
				Padding = 0,
				BackgroundColor = Colors.Transparent,
				InputTransparent = false
			};
			border.SetBinding(RadioButton.BorderColorProperty, new Binding(nameof(BorderColor), source: RelativeBindingSource.TemplatedParent));
			border.SetBinding(View.HorizontalOptionsProperty, new Binding(nameof(HorizontalOptions), source: RelativeBindingSource.TemplatedParent));
			border.SetBinding(View.MarginProperty, new Binding(nameof(Margin), source: RelativeBindingSource.TemplatedParent));
			border.SetBinding(View.OpacityProperty, new Binding(nameof(Opacity), source: RelativeBindingSource.TemplatedParent));
			border.SetBinding(View.RotationProperty, new Binding(nameof(Rotation), source: RelativeBindingSource.TemplatedParent));
			border.SetBinding(View.ScaleProperty, new Binding(nameof(Scale), source: RelativeBindingSource.TemplatedParent));
			border.SetBinding(View.ScaleXProperty, new Binding(nameof(ScaleX), source: RelativeBindingSource.TemplatedParent));
			border.SetBinding(View.ScaleYProperty, new Binding(nameof(ScaleY), source: RelativeBindingSource.TemplatedParent));
			border.SetBinding(View.TranslationYProperty, new Binding(nameof(TranslationY), source: RelativeBindingSource.TemplatedParent));
			border.SetBinding(View.TranslationXProperty, new Binding(nameof(TranslationX), source: RelativeBindingSource.TemplatedParent));
			border.SetBinding(View.VerticalOptionsProperty, new Binding(nameof(VerticalOptions), source: RelativeBindingSource.TemplatedParent));

			// The Auto first column sizes to the 20-unit indicator and the Star column gives the
			// content the remaining width; Spacing sets the gap between them.
			var grid = new Grid()
			{
				ColumnSpacing = Spacing,
				ColumnDefinitions =
				{
					new ColumnDefinition()
					{
						Width = GridLength.Auto
					},
					new ColumnDefinition()
					{
						Width = GridLength.Star
					}
				},
				RowDefinitions =
				{
					new RowDefinition()
					{
						Height = GridLength.Auto,
					}
				}
			};

			// The initial ColumnSpacing above only covers the moment before this binding takes
			// effect; afterwards the binding keeps it in step with Spacing.
			grid.SetBinding(Grid.ColumnSpacingProperty, new Binding(nameof(Spacing), source: RelativeBindingSource.TemplatedParent));

			// Children are drawn in order, so the outline sits on top of the ring and the ring on
			// top of the fill. InputTransparent keeps the ellipses from taking touches.
			var box = new Grid()
			{
				VerticalOptions = BoxVerticalOptions,
				HeightRequest = 20,
				WidthRequest = 20,
				InputTransparent = true,
				Children =
				{
					(_background = BuildBackground()),
					(_checkmark = BuildCheckmark()),
					(_outline = BuildOutline())
				}
			};
			box.SetBinding(View.VerticalOptionsProperty, new Binding(nameof(BoxVerticalOptions), source: RelativeBindingSource.TemplatedParent));
			grid.Add(box, 0, 0);

			var contentPresenter = new ContentPresenter()
			{
				HorizontalOptions = LayoutOptions.Fill,
				VerticalOptions = LayoutOptions.Fill
			};
			// The radio button's Padding is used as the content's margin, so padding applies only
			// around the content and not around the indicator.
			contentPresenter.SetBinding(View.MarginProperty, new Binding(nameof(Microsoft.Maui.Controls.Layout.Padding), source: RelativeBindingSource.TemplatedParent));
			grid.Add(contentPresenter, 1, 0);

			border.Content = grid;
			return border;
		}


		/// <summary>
		/// Gives the fill its starting brush from the current state, so the first
		/// UpdateBackgroundColor has a SolidColorBrush to read from.
		/// </summary>
		protected Ellipse BuildBackground()
		{
			return new Ellipse()
			{
				WidthRequest = 20,
				HeightRequest = 20,
				HorizontalOptions = LayoutOptions.Center,
				VerticalOptions = LayoutOptions.Center,
				Fill = new SolidColorBrush(EffectiveFillBackgroundColor),
				Stroke = null,
				StrokeThickness = 1,
				Aspect = Stretch.Uniform
			};
		}


		/// <summary>
		/// Starts at full ring thickness even when unchecked; opacity 0 hides it, and the first
		/// UpdateCheckmarkColor brings the thickness down to the outline's.
		/// </summary>
		protected Ellipse BuildCheckmark()
		{
			return new Ellipse()
			{
				WidthRequest = 20,
				HeightRequest = 20,
				HorizontalOptions = LayoutOptions.Center,
				VerticalOptions = LayoutOptions.Center,
				Stroke = new SolidColorBrush(EffectiveCheckmarkColor),
				StrokeThickness = CheckmarkRingThickness,
				Opacity = EffectiveCheckmarkOpacity,
				Aspect = Stretch.Uniform
			};
		}


		/// <summary>
		/// The 2-unit stroke here is the thickness the ring shrinks to when unchecked, so changing
		/// it also changes that transition.
		/// </summary>
		protected Ellipse BuildOutline()
		{
			return new Ellipse()
			{
				WidthRequest = 20,
				HeightRequest = 20,
				HorizontalOptions = LayoutOptions.Center,
				VerticalOptions = LayoutOptions.Center,
				Fill = new SolidColorBrush(Colors.Transparent),
				Stroke = new SolidColorBrush(EffectiveOutlineColor),
				StrokeThickness = 2,
				Aspect = Stretch.Uniform
			};
		}
		#endregion
	}
}
