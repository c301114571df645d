/*
 * Gives a radio button a custom look: a 20-unit circle of three stacked ellipses (fill, checked
 * ring, outline) beside a ContentPresenter that shows the label content. The constructor takes a
 * default style from an IDefaultStyleService when one resolves, then installs a template whose
 * builder stores the three ellipses in protected fields. OnPropertyChanged sends each relevant
 * property change to the matching Update method. Each Update method reads its target from
 * LabelColor/LabelDisabledColor or an Effective* property and either assigns it at once or
 * animates toward it from the current value over TransitionDurationMs. The Update methods for the
 * ellipses do nothing until the template has been built.
 */
using System.Runtime.CompilerServices;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using JalbeRa.Services;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomRadioButton : RadioButton
{
    /// <summary>
    /// Stroke width of the checkmark ring while checked; when unchecked the ring is taken to the
    /// outline's stroke width (2) and faded out instead of being removed.
    /// </summary>
    private const double CheckmarkRingThickness = 6.0;

    /// <summary>
    /// The three ellipse fields stay null until BuildControlTemplate runs, and the Update methods
    /// check for null before using them. They are assigned together in one initializer, so code may
    /// treat one as set when another is.
    /// </summary>
    protected Ellipse? _background;
    protected Ellipse? _outline;
    protected Ellipse? _checkmark;

    /// <summary>
    /// Length of each colour, thickness and opacity transition in milliseconds; 0 turns animation
    /// off so every Update method assigns its target directly.
    /// </summary>
    public static readonly BindableProperty TransitionDurationMsProperty =
        BindableProperty.Create(
            nameof(TransitionDurationMs),
            typeof(uint),
            typeof(CustomRadioButton),
            250u);

    /// <summary>
    /// UpdateLabelColor writes this into TextColor while IsEnabled is true, and LabelDisabledColor
    /// otherwise.
    /// </summary>
    public static readonly BindableProperty LabelColorProperty =
        BindableProperty.Create(
            nameof(LabelColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.ForegroundColor);

    public static readonly BindableProperty LabelDisabledColorProperty =
        BindableProperty.Create(
            nameof(LabelDisabledColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.ForegroundColor);

    /// <summary>
    /// Read once as the grid's ColumnSpacing when the template is built, so it sets the gap between
    /// the circle and the content.
    /// </summary>
    public static readonly BindableProperty SpacingProperty =
        BindableProperty.Create(
            nameof(Spacing),
            typeof(double),
            typeof(CustomRadioButton),
            6.0);

    /// <summary>
    /// Read once when the template is built, as the VerticalOptions of the 20x20 circle within its
    /// grid row.
    /// </summary>
    public static readonly BindableProperty BoxVerticalOptionsProperty =
        BindableProperty.Create(
            nameof(BoxVerticalOptions),
            typeof(LayoutOptions),
            typeof(CustomRadioButton),
            LayoutOptions.Center);

    /// <summary>
    /// The checkmark colours are chosen by IsEnabled and IsFocused only; whether the ring shows
    /// depends on its opacity, not its colour.
    /// </summary>
    public static readonly BindableProperty CheckmarkColorProperty =
        BindableProperty.Create(
            nameof(CheckmarkColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.BrandPrimary);

    public static readonly BindableProperty CheckmarkDisabledColorProperty =
        BindableProperty.Create(
            nameof(CheckmarkDisabledColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.InputSecondaryBorderDisabledColor);

    public static readonly BindableProperty CheckmarkFocusedColorProperty =
        BindableProperty.Create(
            nameof(CheckmarkFocusedColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.InputSecondaryBorderHoverFocusedColor);

    /// <summary>
    /// The four fill colours cover every combination of IsEnabled and IsChecked and are chosen by
    /// EffectiveFillBackgroundColor.
    /// </summary>
    public static readonly BindableProperty CheckedFillColorProperty =
        BindableProperty.Create(
            nameof(CheckedFillColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.BackgroundColor);

    public static readonly BindableProperty CheckedDisabledFillColorProperty =
        BindableProperty.Create(
            nameof(CheckedDisabledFillColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.BackgroundColor);

    public static readonly BindableProperty UncheckedFillColorProperty =
        BindableProperty.Create(
            nameof(UncheckedFillColor),
            typeof(Color),
            typeof(CustomRadioButton),
            Colors.Transparent);

    public static readonly BindableProperty UncheckedDisabledFillColorProperty =
        BindableProperty.Create(
            nameof(UncheckedDisabledFillColor),
            typeof(Color),
            typeof(CustomRadioButton),
            Colors.Transparent);

    /// <summary>
    /// The four outline colours are chosen by EffectiveOutlineColor, where focus outranks checked.
    /// </summary>
    public static readonly BindableProperty OutlineColorProperty =
        BindableProperty.Create(
            nameof(OutlineColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.ForegroundColor);

    public static readonly BindableProperty OutlineDisabledColorProperty =
        BindableProperty.Create(
            nameof(OutlineDisabledColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.Grey500);

    public static readonly BindableProperty OutlineFocusedColorProperty =
        BindableProperty.Create(
            nameof(OutlineFocusedColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.InputSecondaryBorderHoverFocusedColor);

    public static readonly BindableProperty OutlineCheckedColorProperty =
        BindableProperty.Create(
            nameof(OutlineCheckedColor),
            typeof(Color),
            typeof(CustomRadioButton),
            DefaultResource.BrandPrimary);

    /// <summary>
    /// Looked up through DependencyService on every access rather than cached; the constructor's
    /// null-conditional call copes with a null result.
    /// </summary>
    private static IDefaultStyleService? _defaultStyleService =>
        DependencyService.Get<IDefaultStyleService>();

    public CustomRadioButton()
    {
        // The style is applied before the template exists, so the UpdateAll triggered by the Style
        // change only updates the label colour; the ellipse updates skip their null fields.
        Style? style = _defaultStyleService?.GetDefaultStyle<CustomRadioButton>(this);

        if (style is not null)
        {
            Style = style;
        }

        // The template is built after the style is in place, so the Build methods create the
        // ellipses from the styled Effective* values.
        ControlTemplate = new ControlTemplate(BuildControlTemplate);
    }

    /// <summary>
    /// Hides the base Style so that assigning through this type both stores the value and passes it
    /// to StyleHelper.ApplyCustomStyle. OnPropertyChanged applies it again when the change
    /// notification arrives.
    /// </summary>
    public new Style Style
    {
        get => base.Style;
        set => StyleHelper.ApplyCustomStyle(this, base.Style = value, null);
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
    /// Example: enabled, focused and checked gives OutlineFocusedColor, because focus is tested
    /// before IsChecked; a disabled button gives OutlineDisabledColor whatever its other state.
    /// </summary>
    public Color EffectiveOutlineColor =>
        IsEnabled ? IsFocused ? OutlineFocusedColor : IsChecked ? OutlineCheckedColor : OutlineColor : OutlineDisabledColor;

    /// <summary>
    /// Unlike the outline, this ignores IsChecked; EffectiveCheckmarkOpacity decides whether the
    /// ring is seen.
    /// </summary>
    public Color EffectiveCheckmarkColor =>
        IsEnabled ? IsFocused ? CheckmarkFocusedColor : CheckmarkColor : CheckmarkDisabledColor;

    /// <summary>
    /// Only 1 or 0, so the ring is fully shown or hidden, with UpdateCheckmarkColor animating
    /// between the two.
    /// </summary>
    public double EffectiveCheckmarkOpacity =>
        IsChecked ? 1 : 0;

    /// <summary>
    /// Example: disabled and checked gives CheckedDisabledFillColor; enabled and unchecked gives
    /// UncheckedFillColor.
    /// </summary>
    public Color EffectiveFillBackgroundColor =>
        IsEnabled ? IsChecked ? CheckedFillColor : UncheckedFillColor : IsChecked ? CheckedDisabledFillColor : UncheckedDisabledFillColor;

    protected override void OnPropertyChanged([CallerMemberName] string? propertyName = null)
    {
        // The base handler runs first so built-in RadioButton behaviour sees the change before the
        // visuals are refreshed.
        base.OnPropertyChanged(propertyName);

        switch (propertyName)
        {
            // A new Style can change any of the colour properties, so after applying it every
            // visual part is refreshed.
            case nameof(Style):
                if (Style is not null)
                {
                    StyleHelper.ApplyCustomStyle(this, Style, null);
                    UpdateAll();
                }
                break;
            // IsChecked and IsEnabled each feed several Effective* values, so all four parts are
            // refreshed.
            case nameof(IsChecked):
            case nameof(IsEnabled):
                UpdateAll();
                break;
            case nameof(LabelColor):
            case nameof(LabelDisabledColor):
                UpdateLabelColor();
                break;
            // Focus affects only the checkmark and outline colours; the fill and label ignore it.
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
            // AutomationId and StyleId changes route to UpdateAccessibility, which fills in an
            // AutomationId only when it is empty.
            case nameof(AutomationId):
            case nameof(StyleId):
                UpdateAccessibility();
                break;
        };
    }

    /// <summary>
    /// Each call starts its own named animation, so the four parts transition side by side rather
    /// than one after another.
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
        // The current TextColor is the animation's start, so a change that interrupts a running
        // transition continues from the colour shown at that moment.
        Color fromColor = TextColor;
        Color toColor = IsEnabled ? LabelColor : LabelDisabledColor;

        // Animation is skipped when the duration is zero or the colour already matches, which also
        // avoids starting an empty animation.
        if (TransitionDurationMs > 0 && toColor != fromColor)
        {
            // The callback gets v running from 0 to 1 and mixes the two colours by it; the
            // finished callback sets the exact target so the last frame does not leave an
            // in-between colour.
            this.Animate(
                name: nameof(UpdateLabelColor),
                callback: v => TextColor = ColorHelper.MixRgba(fromColor.ToNonNullable(), toColor, v),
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
            // The cast relies on Fill being a SolidColorBrush; BuildBackground and this method
            // only ever assign that brush type.
            Color fromColor = ((SolidColorBrush)_background.Fill).Color;
            Color toColor = EffectiveFillBackgroundColor;

            if (TransitionDurationMs > 0 && toColor != fromColor)
            {
                this.Animate(
                    name: nameof(UpdateBackgroundColor),
                    callback: v => _background.Fill = new SolidColorBrush(ColorHelper.MixRgba(fromColor.ToNonNullable(), toColor, v)),
                    length: TransitionDurationMs,
                    finished: (v, f) => _background.Fill = new SolidColorBrush(toColor));
            }
            else
            {
                _background.Fill = new SolidColorBrush(toColor);
            }
        }
    }

    /// <summary>
    /// Moves three values together: stroke colour, stroke thickness and opacity. Example:
    /// unchecking an enabled button takes thickness from 6 to the outline's 2 and opacity from 1 to
    /// 0 over TransitionDurationMs, so the ring narrows into the outline while fading.
    /// </summary>
    protected void UpdateCheckmarkColor()
    {
        if (_checkmark is not null)
        {
            Color fromColor = ((SolidColorBrush)_checkmark.Stroke).Color;
            Color toColor = EffectiveCheckmarkColor;
            double fromThickness = _checkmark.StrokeThickness;
            // Unchecked thickness follows the outline's current width, which the null-forgiving
            // access assumes is already built alongside the checkmark.
            double toThickness = IsChecked ? CheckmarkRingThickness : _outline!.StrokeThickness;
            double fromOpacity = _checkmark.Opacity;
            double toOpacity = EffectiveCheckmarkOpacity;

            // Animates when any of the three values differ, so a check change with no colour
            // change still gets a transition.
            if (TransitionDurationMs > 0 && (toColor != fromColor || fromThickness != toThickness || fromOpacity != toOpacity))
            {
                this.Animate(
                    name: nameof(UpdateCheckmarkColor),
                    callback: v =>
                    {
                        _checkmark.Stroke = new SolidColorBrush(ColorHelper.MixRgba(fromColor.ToNonNullable(), toColor, v));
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
    /// <summary>
    /// The finished and immediate paths read EffectiveOutlineColor again instead of using the
    /// captured toColor, so they land on the colour for the state current at that moment.
    /// </summary>
    protected void UpdateOutlineColor()
    {
        if (_outline is not null)
        {
            Color fromColor = ((SolidColorBrush)_outline.Stroke).Color;
            Color toColor = EffectiveOutlineColor;

            if (TransitionDurationMs > 0 && toColor != fromColor)
            {
                this.Animate(
                    name: nameof(UpdateOutlineColor),
                    callback: v => _outline.Stroke = new SolidColorBrush(ColorHelper.MixRgba(fromColor.ToNonNullable(), toColor, v)),
                    length: TransitionDurationMs,
                    finished: (v, f) => _outline.Stroke = new SolidColorBrush(EffectiveOutlineColor));
            }
            else
            {
                _outline.Stroke = new SolidColorBrush(EffectiveOutlineColor);
            }
        }
    }

    /// <summary>
    /// Builds the visual tree once per template application and stores the three ellipses in the
    /// protected fields as a side effect, which is what enables the Update methods.
    /// </summary>
    protected View BuildControlTemplate()
    {
        Border container = new()
        {
            Stroke = null,
            Margin = Padding = 0,
            BackgroundColor = Colors.Transparent,
            InputTransparent = false,
        };

        // These bindings copy the radio button's border colour, placement, opacity and transform
        // properties onto the outer Border, so the templated control follows what is set on the
        // button.
        container.SetBinding(RadioButton.BorderColorProperty, new Binding(RadioButton.BorderColorProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));
        container.SetBinding(View.HorizontalOptionsProperty, new Binding(View.HorizontalOptionsProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));
        container.SetBinding(View.MarginProperty, new Binding(View.MarginProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));
        container.SetBinding(View.OpacityProperty, new Binding(View.OpacityProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));
        container.SetBinding(View.RotationProperty, new Binding(View.RotationProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));
        container.SetBinding(View.ScaleProperty, new Binding(View.ScaleProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));
        container.SetBinding(View.ScaleXProperty, new Binding(View.ScaleXProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));
        container.SetBinding(View.ScaleYProperty, new Binding(View.ScaleYProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));
        container.SetBinding(View.TranslationYProperty, new Binding(View.TranslationYProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));
        container.SetBinding(View.TranslationXProperty, new Binding(View.TranslationXProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));
        container.SetBinding(View.VerticalOptionsProperty, new Binding(View.VerticalOptionsProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));

        // Column 0 sizes to the 20-unit circle and column 1 takes the rest of the width for the
        // content.
        Grid grid = new()
        {
            ColumnSpacing = Spacing,
            ColumnDefinitions =
            [
                new ColumnDefinition() { Width = GridLength.Auto },
                new ColumnDefinition() { Width = GridLength.Star },
            ],
            RowDefinitions =
            [
                new RowDefinition() { Height = GridLength.Auto },
            ],
        };

        // Children draw in order, so the fill is at the bottom, the checked ring over it and the
        // outline on top. InputTransparent keeps the circle itself from taking input.
        Grid circle = new()
        {
            VerticalOptions = BoxVerticalOptions,
            HeightRequest = 20,
            WidthRequest = 20,
            InputTransparent = true,
            Children =
            {
                (_background = BuildBackground()),
                (_checkmark = BuildCheckmark()),
                (_outline = BuildOutline()),
            },
        };

        // Shows the RadioButton's Content in the second column, filling its cell.
        ContentPresenter content = new ContentPresenter()
        {
            HorizontalOptions = LayoutOptions.Fill,
            VerticalOptions = LayoutOptions.Fill,
        };

        // Binds the content's Margin to the button's property named Padding, so padding insets
        // only the label content and not the circle.
        content.SetBinding(View.MarginProperty, new Binding(Microsoft.Maui.Controls.Layout.PaddingProperty.PropertyName, source: RelativeBindingSource.TemplatedParent));

        grid.Add(circle, 0, 0);
        grid.Add(content, 1, 0);

        container.Content = grid;

        return container;
    }

    /// <summary>
    /// Has no stroke; only its fill changes, via UpdateBackgroundColor.
    /// </summary>
    protected Ellipse BuildBackground() =>
        new()
        {
            WidthRequest = 20,
            HeightRequest = 20,
            HorizontalOptions = LayoutOptions.Center,
            VerticalOptions = LayoutOptions.Center,
            Fill = new SolidColorBrush(EffectiveFillBackgroundColor),
            Stroke = null,
            StrokeThickness = 1,
            Aspect = Stretch.UniformToFill,
        };

    /// <summary>
    /// Has no fill, so only a ring of CheckmarkRingThickness is drawn. Its initial colour,
    /// thickness and opacity come from the current state so the first render needs no animation.
    /// </summary>
    protected Ellipse BuildCheckmark() =>
        new()
        {
            WidthRequest = 20,
            HeightRequest = 20,
            HorizontalOptions = LayoutOptions.Center,
            VerticalOptions = LayoutOptions.Center,
            Stroke = new SolidColorBrush(EffectiveCheckmarkColor),
            StrokeThickness = CheckmarkRingThickness,
            Opacity = EffectiveCheckmarkOpacity,
            Aspect = Stretch.UniformToFill,
        };

    /// <summary>
    /// Transparent fill with a 2-unit stroke; UpdateCheckmarkColor uses this width as the unchecked
    /// ring thickness.
    /// </summary>
    protected Ellipse BuildOutline() =>
        new()
        {
            WidthRequest = 20,
            HeightRequest = 20,
            HorizontalOptions = LayoutOptions.Center,
            VerticalOptions = LayoutOptions.Center,
            Fill = new SolidColorBrush(Colors.Transparent),
            Stroke = new SolidColorBrush(EffectiveOutlineColor),
            StrokeThickness = 2,
            Aspect = Stretch.UniformToFill,
        };

    /// <summary>
    /// Fills in an AutomationId only when none is set, so an id given explicitly is kept.
    /// </summary>
    protected void UpdateAccessibility()
    {
        if (string.IsNullOrEmpty(AutomationId))
        {
            AutomationId = this.GetAccessibilityValue();
        }
    }
}
