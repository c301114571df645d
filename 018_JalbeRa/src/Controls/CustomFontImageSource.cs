/*
 * Extends a font glyph image source with a bindable Style, extra colours for disabled, focused and
 * pressed states, and a margin. Setting Style hands the new and previous style to
 * StyleHelper.ApplyCustomStyle. The state-colour getters fall back to the glyph's own Color.
 * ToInvariantFontImageSource turns the glyph into a plain FontImageSource drawn in one colour.
 */
using JalbeRa.Helpers;

namespace JalbeRa.Controls;

public class CustomFontImageSource : FontImageSource
{
    public new static readonly BindableProperty StyleProperty =
       BindableProperty.Create(nameof(Style), typeof(Style), typeof(VisualElement), default(Style), BindingMode.OneWay,
           propertyChanged: (cifs, oldValue, newValue) =>
           {
               // The callback passes both the new and the previous style, and the cast expects the
               // bindable object to be a CustomFontImageSource.
               StyleHelper.ApplyCustomStyle((CustomFontImageSource)cifs, (Style)newValue, oldValue as Style);
           });


    /// <summary>
    /// DisabledColor and FocusedColor default to null, so their getters return Color until these
    /// are set.
    /// </summary>
    public static readonly BindableProperty DisabledColorProperty =
        BindableProperty.Create(nameof(DisabledColor), typeof(Color), typeof(CustomFontImageSource), null, BindingMode.OneWay);

    public static readonly BindableProperty FocusedColorProperty =
        BindableProperty.Create(nameof(FocusedColor), typeof(Color), typeof(CustomFontImageSource), null, BindingMode.OneWay);

    /// <summary>
    /// The pressed colours default to DefaultResource.ForegroundColor, so the fallback to Color
    /// applies only after null is set explicitly.
    /// </summary>
    public static readonly BindableProperty Android_PressedColorProperty =
        BindableProperty.Create(nameof(Android_PressedColor), typeof(Color), typeof(CustomFontImageSource), DefaultResource.ForegroundColor, BindingMode.OneWay);

    public static readonly BindableProperty Android_FocusedPressedColorProperty =
        BindableProperty.Create(nameof(Android_FocusedPressedColor), typeof(Color), typeof(CustomFontImageSource), DefaultResource.ForegroundColor, BindingMode.OneWay);

    public static readonly BindableProperty MarginProperty =
        BindableProperty.Create(nameof(Margin), typeof(Thickness), typeof(CustomFontImageSource), new Thickness(5, 5, 5, 5), BindingMode.OneWay);

    public Style Style
    {
        get => (Style)GetValue(StyleProperty);
        set => SetValue(StyleProperty, value);
    }

    public Color DisabledColor
    {
        // A null stored value returns Color instead: with Color red and DisabledColor unset, this
        // yields red.
        get => (Color)(GetValue(DisabledColorProperty) ?? Color);
        set => SetValue(DisabledColorProperty, value);
    }

    public Color FocusedColor
    {
        get => (Color)(GetValue(FocusedColorProperty) ?? Color);
        set => SetValue(FocusedColorProperty, value);
    }

    public Color Android_PressedColor
    {
        get => (Color)(GetValue(Android_PressedColorProperty) ?? Color);
        set => SetValue(Android_PressedColorProperty, value);
    }

    public Color Android_FocusedPressedColor
    {
        get => (Color)(GetValue(Android_FocusedPressedColorProperty) ?? Color);
        set => SetValue(Android_FocusedPressedColorProperty, value);
    }

    public Thickness Margin
    {
        get => (Thickness)GetValue(MarginProperty);
        set => SetValue(MarginProperty, value);
    }

    /// <summary>
    /// Only Glyph, Size, FontFamily and a colour are copied; Margin, Style and the state colours
    /// are left out. Passing null uses Color.
    /// </summary>
    public FontImageSource ToInvariantFontImageSource(Color color = null)
    {
        return new FontImageSource
        {
            Color = color ?? Color,
            Glyph = Glyph,
            Size = Size,
            FontFamily = FontFamily
        };
    }
}
