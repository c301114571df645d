using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Services;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace JalbeRa.Controls;

/// <summary>
/// Timepicker control whose Time can be null. While Time is null, the underlying picker holds
/// DefaultTime as a fallback and IsValueVisible is false.
/// </summary>
[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomTimePicker : TimePicker
{
    public static readonly BindableProperty VariantProperty =
        BindableProperty.Create(nameof(Variant), typeof(VariantEnum), typeof(CustomTimePicker), VariantEnum.FullBorder);
    public static readonly BindableProperty BackgroundColorProperty =
        BindableProperty.Create(nameof(BackgroundColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryBackgroundColor);
    public static readonly BindableProperty BackgroundDisabledColorProperty =
        BindableProperty.Create(nameof(BackgroundDisabledColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryBackgroundDisabledColor);
    public static readonly BindableProperty BackgroundFocusedColorProperty =
        BindableProperty.Create(nameof(BackgroundFocusedColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryBackgroundFocusedColor);
    public static readonly BindableProperty BorderModeProperty =
        BindableProperty.Create(nameof(BorderMode), typeof(BorderModeEnum), typeof(CustomTimePicker), BorderModeEnum.IfValue);
    public static readonly BindableProperty BorderWidthProperty =
        BindableProperty.Create(nameof(BorderWidth), typeof(double), typeof(CustomTimePicker), 1D);
    public static readonly BindableProperty BorderColorProperty =
        BindableProperty.Create(nameof(BorderColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryBorderColor);
    public static readonly BindableProperty BorderDisabledColorProperty =
        BindableProperty.Create(nameof(BorderDisabledColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryBorderDisabledColor);
    public static readonly BindableProperty BorderFocusedColorProperty =
        BindableProperty.Create(nameof(BorderFocusedColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryBorderHoverFocusedColor);
    public static readonly BindableProperty Android_BorderPressedColorProperty =
        BindableProperty.Create(nameof(Android_BorderPressedColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryBorderHoverFocusedColor);
    public static readonly BindableProperty Android_BorderFocusedPressedColorProperty =
        BindableProperty.Create(nameof(Android_BorderFocusedPressedColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryBorderHoverFocusedColor);
    public static readonly BindableProperty CornerRadiusProperty =
        BindableProperty.Create(nameof(CornerRadius), typeof(int), typeof(CustomTimePicker), 0);
    public static readonly BindableProperty ImageSourceProperty =
        BindableProperty.Create(nameof(ImageSource), typeof(CustomFontImageSource), typeof(CustomTimePicker));
    public static readonly BindableProperty LeftImageSourceProperty =
        BindableProperty.Create(nameof(LeftImageSource), typeof(CustomFontImageSource), typeof(CustomTimePicker));
    public static readonly BindableProperty ImageSpacingProperty =
        BindableProperty.Create(nameof(ImageSpacing), typeof(double), typeof(CustomTimePicker), 16D);
    public static readonly BindableProperty PaddingLeftProperty =
        BindableProperty.Create(nameof(PaddingLeft), typeof(double), typeof(CustomTimePicker), 16D);
    public static readonly BindableProperty PaddingRightProperty =
        BindableProperty.Create(nameof(PaddingRight), typeof(double), typeof(CustomTimePicker), 16D);
    public static readonly BindableProperty PlaceholderProperty =
        BindableProperty.Create(nameof(Placeholder), typeof(string), typeof(CustomTimePicker), string.Empty);
    public static readonly BindableProperty PlaceholderColorProperty =
        BindableProperty.Create(nameof(PlaceholderColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryPlaceholderColor);
    public static readonly BindableProperty PlaceholderDisabledColorProperty =
        BindableProperty.Create(nameof(PlaceholderDisabledColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryPlaceholderDisabledColor);
    public static readonly BindableProperty TextDisabledColorProperty =
        BindableProperty.Create(nameof(TextDisabledColor), typeof(Microsoft.Maui.Graphics.Color), typeof(CustomTimePicker), DefaultResource.InputSecondaryTextDisabledColor);

    /// <summary>
    /// Nullable time that hides TimePicker.Time. Null means no value chosen. Any other value must
    /// lie in [00:00, 24:00): 23:59:59 passes, while exactly 24:00 (TotalHours == 24) or any
    /// negative span fails, and then SetValue throws ArgumentException.
    /// </summary>
    public static readonly BindableProperty TimeProperty =
        BindableProperty.Create(nameof(Time), typeof(TimeSpan?), typeof(CustomTimePicker),
        defaultBindingMode: BindingMode.TwoWay,
        defaultValue: null,
        validateValue: (bindable, value) =>
        {
            if (value == null) return true;
            // A non-null boxed TimeSpan? unboxes as a plain TimeSpan, so this cast cannot fail
            // here.
            var t = (TimeSpan)value;
            return t.TotalHours < 24 && t.TotalMilliseconds >= 0;
        });

    /// <summary>
    /// DateTime.Today has a zero time part, so this default is always 00:00. It is computed once,
    /// when the static field is set up.
    /// </summary>
    public static readonly BindableProperty DefaultTimeProperty =
        BindableProperty.Create(nameof(DefaultTime), typeof(TimeSpan), typeof(CustomTimePicker), DateTime.Today.TimeOfDay);

    /// <summary>
    /// Looked up again on every access and never cached. It is null when no service is registered,
    /// and callers must allow for that.
    /// </summary>
    protected static IDefaultStyleService? _defaultStyleService => DependencyService.Get<IDefaultStyleService>();
    private bool _isBorderVisible;
    private bool _isValueVisible;

    /// <summary>
    /// IsBorderVisible and IsValueVisible are plain properties, not bindable ones, so their changes
    /// are reported only through these events and not through PropertyChanged.
    /// </summary>
    public event PropertyChangedEventHandler? OnBorderVisibleChanged;
    public event PropertyChangedEventHandler? OnValueVisibleChanged;

    public CustomTimePicker()
    {
        // Applied before the refresh calls, so a Style set later by the consumer replaces this
        // one.
        var style = _defaultStyleService?.GetDefaultStyle<CustomTimePicker>(this);

        if (style is not null)
        {
            Style = style;
        }
        // Order matters: RefreshBorderVisible reads IsValueVisible, so the value flag must be
        // current first.
        RefreshValueVisible();
        RefreshBorderVisible();
        RefreshBaseTime();
    }

    protected override void OnPropertyChanged([CallerMemberName] string? propertyName = null)
    {
        base.OnPropertyChanged(propertyName);

        // The handler is null until the control is attached. Changes made before that are applied
        // by InitialUpdates in OnHandlerChanged.
#if ANDROID
        if (Handler is CustomTimePickerHandler handler)
        {
            handler.OnPropertyChanged(propertyName);
        }
#endif

        // TimePicker's own Time property has the same name, so writing base.Time in
        // RefreshBaseTime also lands here. The second pass writes the same value again, which
        // raises no change, so the loop stops.
        if (propertyName == nameof(Time))
        {
            RefreshValueVisible();
            RefreshBorderVisible();
            RefreshBaseTime();
        }
        else if (propertyName == nameof(Variant) || propertyName == nameof(IsFocused) || propertyName == nameof(BorderMode))
        {
            RefreshBorderVisible();
        }
        else if (propertyName == nameof(DefaultTime))
        {
            RefreshBaseTime();
        }
    }

    protected override void OnHandlerChanged()
    {
        base.OnHandlerChanged();

#if ANDROID
        if (Handler is CustomTimePickerHandler handler)
        {
            handler.InitialUpdates();
        }
#endif
    }

    protected void RefreshValueVisible()
    {
        // Only null counts as empty. 00:00 is a real value and is shown.
        IsValueVisible = Time.HasValue;
    }

    /// <summary>
    /// Keeps the base picker's non-nullable Time in step. A null Time falls back to DefaultTime, so
    /// the native dialog opens on that time.
    /// </summary>
    protected void RefreshBaseTime()
    {
        if (Time.HasValue)
        {
            base.Time = Time.Value;
        }
        else
        {
            base.Time = DefaultTime;
        }
    }

    public bool IsValueVisible
    {
        get => _isValueVisible;
        protected set
        {
            // Raises the event only on a real change, so repeated refreshes with the same value
            // stay silent.
            if (value != _isValueVisible)
            {
                _isValueVisible = value;
                OnValueVisibleChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsValueVisible)));
            }
        }
    }

    /// <summary>
    /// Nothing changes for FullBorder, so IsBorderVisible keeps its last value there (false unless
    /// the variant was BottomBorder before).
    /// </summary>
    protected void RefreshBorderVisible()
    {
        if (Variant == VariantEnum.BottomBorder)
        {
            // IfValue shows the border when a time is set or the control has focus. Never, and any
            // undefined enum value, hide it.
            IsBorderVisible = BorderMode switch
            {
                BorderModeEnum.IfValue => IsValueVisible || IsFocused,
                BorderModeEnum.Always => true,
                _ => false
            };
        }
    }

    public bool IsBorderVisible
    {
        get => _isBorderVisible;
        protected set
        {
            if (value != _isBorderVisible)
            {
                _isBorderVisible = value;
                OnBorderVisibleChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsBorderVisible)));
            }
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

    public Microsoft.Maui.Graphics.Color TextDisabledColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(TextDisabledColorProperty);
        set => SetValue(TextDisabledColorProperty, value);
    }

    /// <summary>
    /// This hides VisualElement.BackgroundColor. Code that sets the colour through a VisualElement
    /// reference writes the base property instead.
    /// </summary>
    public Microsoft.Maui.Graphics.Color BackgroundColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(BackgroundColorProperty);
        set => SetValue(BackgroundColorProperty, value);
    }

    public Microsoft.Maui.Graphics.Color BackgroundDisabledColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(BackgroundDisabledColorProperty);
        set => SetValue(BackgroundDisabledColorProperty, value);
    }

    public Microsoft.Maui.Graphics.Color BackgroundFocusedColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(BackgroundFocusedColorProperty);
        set => SetValue(BackgroundFocusedColorProperty, value);
    }

    public Microsoft.Maui.Graphics.Color BorderColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(BorderColorProperty);
        set => SetValue(BorderColorProperty, value);
    }

    public Microsoft.Maui.Graphics.Color Android_BorderPressedColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(Android_BorderPressedColorProperty);
        set => SetValue(Android_BorderPressedColorProperty, value);
    }

    public Microsoft.Maui.Graphics.Color BorderDisabledColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(BorderDisabledColorProperty);
        set => SetValue(BorderDisabledColorProperty, value);
    }

    public Microsoft.Maui.Graphics.Color BorderFocusedColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(BorderFocusedColorProperty);
        set => SetValue(BorderFocusedColorProperty, value);
    }

    public Microsoft.Maui.Graphics.Color Android_BorderFocusedPressedColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(Android_BorderFocusedPressedColorProperty);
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

    public CustomFontImageSource ImageSource
    {
        get => (CustomFontImageSource)GetValue(ImageSourceProperty);
        set => SetValue(ImageSourceProperty, value);
    }

    public CustomFontImageSource LeftImageSource
    {
        get => (CustomFontImageSource)GetValue(LeftImageSourceProperty);
        set => SetValue(LeftImageSourceProperty, value);
    }

    public double ImageSpacing
    {
        get => (double)GetValue(ImageSpacingProperty);
        set => SetValue(ImageSpacingProperty, value);
    }

    public double PaddingLeft
    {
        get => (double)GetValue(PaddingLeftProperty);
        set => SetValue(PaddingLeftProperty, value);
    }

    public double PaddingRight
    {
        get => (double)GetValue(PaddingRightProperty);
        set => SetValue(PaddingRightProperty, value);
    }

    public string Placeholder
    {
        get => (string)GetValue(PlaceholderProperty);
        set => SetValue(PlaceholderProperty, value);
    }

    public Microsoft.Maui.Graphics.Color PlaceholderColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(PlaceholderColorProperty);
        set => SetValue(PlaceholderColorProperty, value);
    }

    public Microsoft.Maui.Graphics.Color PlaceholderDisabledColor
    {
        get => (Microsoft.Maui.Graphics.Color)GetValue(PlaceholderDisabledColorProperty);
        set => SetValue(PlaceholderDisabledColorProperty, value);
    }

    /// <summary>
    /// Code that holds this control as a TimePicker reads the base Time, which is never null and
    /// shows DefaultTime while this one is null.
    /// </summary>
    public new TimeSpan? Time
    {
        get => (TimeSpan?)GetValue(TimeProperty);
        set
        {
            SetValue(TimeProperty, value);
        }
    }

    public TimeSpan DefaultTime
    {
        get => (TimeSpan)GetValue(DefaultTimeProperty);
        set
        {
            SetValue(DefaultTimeProperty, value);
        }
    }

    public enum BorderModeEnum
    {
        IfValue,
        Never,
        Always,
        BottomErrorLine
    }

    public enum VariantEnum
    {
        FullBorder,
        BottomBorder,
        // The names the app's styles (011 StaticStyle) set; drawn like the full border.
        Filled,
        Outlined
    }
}
