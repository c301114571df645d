using JalbeRa.Services;
using System.Runtime.CompilerServices;

namespace JalbeRa.Controls;
[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomCheckBox : CheckBox
{
    /// <summary>
    /// Resolved on every access, so a service registered after this control type is first used is
    /// still found; null when nothing is registered.
    /// </summary>
    protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();

    public CustomCheckBox()
    {
        // Runs in the constructor, before any XAML attributes are applied, so a Style set in
        // markup replaces this default.
        var style = _defaultStyleService?.GetDefaultStyle<CustomCheckBox>(this);
        // With no registered service or no default style, the control keeps whatever style MAUI
        // would otherwise give it.
        if (style != null)
        {
            Style = style;
        }
    }

    /// <summary>
    /// Forwards every property change to the handler; the handler ignores names it does not
    /// recognise. Before a handler is attached the cast yields null and nothing is forwarded.
    /// </summary>
    protected override void OnPropertyChanged([CallerMemberName] string? propertyName = null)
    {
        base.OnPropertyChanged(propertyName);
#if ANDROID
        (Handler as CustomCheckBoxHandler)?.OnPropertyChanged(propertyName);
#endif
    }

    /// <summary>
    /// Tint for an enabled, unchecked box. Each colour property below feeds one state entry of the
    /// Android tint list built by the handler.
    /// </summary>
    public static readonly BindableProperty ButtonColorProperty = BindableProperty.Create(nameof(ButtonColor), typeof(Color), typeof(CustomCheckBox), defaultValue: DefaultResource.PrimaryColor);

    public Color ButtonColor
    {
        get => (Color)GetValue(ButtonColorProperty);
        set => SetValue(ButtonColorProperty, value);
    }
    /// <summary>
    /// Used when the box is disabled and unchecked.
    /// </summary>
    public static readonly BindableProperty ButtonDisabledColorProperty = BindableProperty.Create(nameof(ButtonDisabledColor), typeof(Color), typeof(CustomCheckBox), defaultValue: DefaultResource.ButtonPrimaryBackgroundDisabledColor);

    public Color ButtonDisabledColor
    {
        get => (Color)GetValue(ButtonDisabledColorProperty);
        set => SetValue(ButtonDisabledColorProperty, value);
    }

    public static readonly BindableProperty ButtonPressedColorProperty = BindableProperty.Create(nameof(ButtonPressedColor), typeof(Color), typeof(CustomCheckBox), defaultValue: DefaultResource.PrimaryColor);
    public Color ButtonPressedColor
    {
        get => (Color)GetValue(ButtonPressedColorProperty);
        set => SetValue(ButtonPressedColorProperty, value);
    }

    public static readonly BindableProperty ButtonFocusedColorProperty = BindableProperty.Create(nameof(ButtonFocusedColor), typeof(Color), typeof(CustomCheckBox), defaultValue: DefaultResource.PrimaryColor);

    public Color ButtonFocusedColor
    {
        get => (Color)GetValue(ButtonFocusedColorProperty);
        set => SetValue(ButtonFocusedColorProperty, value);
    }
    public static readonly BindableProperty ButtonHoveredColorProperty = BindableProperty.Create(nameof(ButtonHoveredColor), typeof(Color), typeof(CustomCheckBox), defaultValue: DefaultResource.PrimaryColor);

    public Color ButtonHoveredColor
    {
        get => (Color)GetValue(ButtonHoveredColorProperty);
        set => SetValue(ButtonHoveredColorProperty, value);
    }
    public static readonly BindableProperty ButtonCheckedColorProperty = BindableProperty.Create(nameof(ButtonCheckedColor), typeof(Color), typeof(CustomCheckBox), defaultValue: DefaultResource.PrimaryColor);

    public Color ButtonCheckedColor
    {
        get => (Color)GetValue(ButtonCheckedColorProperty);
        set => SetValue(ButtonCheckedColorProperty, value);
    }

    /// <summary>
    /// Used when the box is disabled and checked, kept separate from the unchecked disabled colour.
    /// </summary>
    public static readonly BindableProperty ButtonCheckedDisabledColorProperty = BindableProperty.Create(nameof(ButtonCheckedDisabledColor), typeof(Color), typeof(CustomCheckBox), defaultValue: DefaultResource.ButtonPrimaryBackgroundDisabledColor);

    public Color ButtonCheckedDisabledColor
    {
        get => (Color)GetValue(ButtonCheckedDisabledColorProperty);
        set => SetValue(ButtonCheckedDisabledColorProperty, value);
    }
}
