using System.ComponentModel;
using System.Runtime.CompilerServices;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Services;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomDatePicker : DatePicker
{
    #region Services

    /// <summary>
    /// Looked up on every access. If no implementation is registered, the result is null and the
    /// constructor keeps the inherited Style.
    /// </summary>
    protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();

    #endregion

    #region Enums

    public enum VariantEnum
    {
        FullBorder,
        BottomBorder,
        // The names the app's styles (011 StaticStyle) set; drawn like the full border.
        Filled,
        Outlined
    }

    /// <summary>
    /// Chooses when the bottom border shows. It is only consulted for the BottomBorder variant.
    /// </summary>
    public enum BorderModeEnum
    {
        IfValue,
        Never,
        Always,
        Normal
    }

    #endregion

    #region Private Attributes

    private bool _isBorderVisible;
    private bool _isValueVisible;

    #endregion

    #region Public Events

    public event PropertyChangedEventHandler OnBorderVisibleChanged;
    public event PropertyChangedEventHandler OnValueVisibleChanged;

    #endregion

    #region Constructors

    public CustomDatePicker()
    {
        // A null service or a null style leaves Style unchanged.
        Style defaultStyle = _defaultStyleService?.GetDefaultStyle<CustomDatePicker>(this);
        if (defaultStyle != null)
            Style = defaultStyle;

        // Same order as the Date case in OnPropertyChanged. The style is applied first, so these
        // see its values. IsValueVisible must be current before the border is worked out.
        RefreshValueVisible();
        RefreshBorderVisible();
        RefreshBaseDate();
    }

    #endregion

    #region Protected Methods

    /// <summary>
    /// The handler gets every property name before the switch below, so it sees the derived flags
    /// as they were before this change.
    /// </summary>
    protected override void OnPropertyChanged([CallerMemberName] string propertyName = null)
    {
        base.OnPropertyChanged(propertyName);

#if ANDROID
        (Handler as CustomDatePickerHandler)?.OnPropertyChanged(propertyName);
#endif

        switch (propertyName)
        {
            // nameof(Date) is "Date", which is also the name the base property reports. So this
            // case runs for changes to either Date, and setting base.Date here raises it again.
            // The nested call writes the same value, which BindableObject does not raise again, so
            // the loop stops after one extra pass.
            case nameof(Date):
                // Runs before RefreshBorderVisible because the IfValue mode reads IsValueVisible.
                RefreshValueVisible();
                RefreshBorderVisible();
                RefreshBaseDate();
                break;
            case nameof(Variant):
            case nameof(IsFocused):
            case nameof(BorderMode):
                RefreshBorderVisible();
                break;
            case nameof(DefaultDate):
                RefreshBaseDate();
                break;
        }
    }

    /// <summary>
    /// Handler is null while the control is detached, so the initial push to the platform view runs
    /// only when a CustomDatePickerHandler is attached.
    /// </summary>
    protected override void OnHandlerChanged()
    {
        base.OnHandlerChanged();

#if ANDROID
        (Handler as CustomDatePickerHandler)?.InitialUpdates();
#endif
    }


    protected void RefreshValueVisible()
    {
        IsValueVisible = Date.HasValue;
    }

    /// <summary>
    /// The base picker needs a real DateTime, so an empty Date is backed by DefaultDate.
    /// </summary>
    protected void RefreshBaseDate()
    {
        if (Date.HasValue)
            base.Date = Date.Value;
        else
            base.Date = DefaultDate;
    }

    #endregion

    #region Public Properties

    public bool IsValueVisible
    {
        get => _isValueVisible;
        // Not bindable. Changes are reported only through OnValueVisibleChanged, and only when the
        // value actually flips.
        protected set
        {
            if (value == _isValueVisible)
                return;

            _isValueVisible = value;
            OnValueVisibleChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsValueVisible)));
        }
    }

    /// <summary>
    /// Only BottomBorder computes the flag. For FullBorder, IsBorderVisible keeps its last value,
    /// which starts as false.
    /// </summary>
    protected void RefreshBorderVisible()
    {
        if (Variant == VariantEnum.BottomBorder)
        {
            // IfValue shows the border while a date is set or the field has focus. Never, and any
            // value outside the enum, give false.
            IsBorderVisible = BorderMode switch
            {
                BorderModeEnum.IfValue => IsValueVisible || IsFocused,
                BorderModeEnum.Always => true,
                _ => false,
            };
        }
    }
    public bool IsBorderVisible
    {
        get => _isBorderVisible;
        // Reported only through OnBorderVisibleChanged, and only when the value flips. Assigning
        // the same value raises nothing.
        protected set
        {
            if (value == _isBorderVisible)
                return;

            _isBorderVisible = value;
            OnBorderVisibleChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsBorderVisible)));
        }
    }

    public new VariantEnum Variant
    {
        get => (VariantEnum)GetValue(VariantProperty);
        set => SetValue(VariantProperty, value);
    }

    public BorderModeEnum BorderMode
    {
        get => (BorderModeEnum)GetValue(BorderModeProperty);
        set => SetValue(BorderModeProperty, value);
    }

    public new Color TextDisabledColor
    {
        get => (Color)GetValue(TextDisabledColorProperty);
        set => SetValue(TextDisabledColorProperty, value);
    }

    public new Color BackgroundColor
    {
        get => (Color)GetValue(BackgroundColorProperty);
        set => SetValue(BackgroundColorProperty, value);
    }

    public Color BackgroundDisabledColor
    {
        get => (Color)GetValue(BackgroundDisabledColorProperty);
        set => SetValue(BackgroundDisabledColorProperty, value);
    }

    public Color BackgroundFocusedColor
    {
        get => (Color)GetValue(BackgroundFocusedColorProperty);
        set => SetValue(BackgroundFocusedColorProperty, value);
    }

    public Color BorderColor
    {
        get => (Color)GetValue(BorderColorProperty);
        set => SetValue(BorderColorProperty, value);
    }

    public Color Android_BorderPressedColor
    {
        get => (Color)GetValue(Android_BorderPressedColorProperty);
        set => SetValue(Android_BorderPressedColorProperty, value);
    }

    public Color BorderDisabledColor
    {
        get => (Color)GetValue(BorderDisabledColorProperty);
        set => SetValue(BorderDisabledColorProperty, value);
    }

    public Color BorderFocusedColor
    {
        get => (Color)GetValue(BorderFocusedColorProperty);
        set => SetValue(BorderFocusedColorProperty, value);
    }

    public Color Android_BorderFocusedPressedColor
    {
        get => (Color)GetValue(Android_BorderFocusedPressedColorProperty);
        set => SetValue(Android_BorderFocusedPressedColorProperty, value);
    }

    public double BorderWidth
    {
        get => (double)GetValue(BorderWidthProperty);
        set => SetValue(BorderWidthProperty, value);
    }

    public new int CornerRadius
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

    public Color PlaceholderColor
    {
        get => (Color)GetValue(PlaceholderColorProperty);
        set => SetValue(PlaceholderColorProperty, value);
    }

    public Color PlaceholderDisabledColor
    {
        get => (Color)GetValue(PlaceholderDisabledColorProperty);
        set => SetValue(PlaceholderDisabledColorProperty, value);
    }

    /// <summary>
    /// Hides the non-nullable base Date. Null means no date is chosen and the placeholder is shown.
    /// Code that sees the control as a DatePicker reads base.Date instead, which RefreshBaseDate
    /// keeps equal to this value or to DefaultDate.
    /// </summary>
    public new DateTime? Date
    {
        get => (DateTime?)GetValue(DateProperty);
        set
        {
            SetValue(DateProperty, value);
        }
    }

    public DateTime DefaultDate
    {
        get => (DateTime)GetValue(DefaultDateProperty);
        set
        {
            SetValue(DefaultDateProperty, value);
        }
    }

    #endregion

    #region Bindable Properties

    public static readonly BindableProperty VariantProperty = BindableProperty.Create(nameof(Variant), typeof(VariantEnum), typeof(CustomDatePicker), VariantEnum.FullBorder);
    public static readonly BindableProperty BackgroundColorProperty = BindableProperty.Create(nameof(BackgroundColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryBackgroundColor);
    public static readonly BindableProperty BackgroundDisabledColorProperty = BindableProperty.Create(nameof(BackgroundDisabledColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryBackgroundDisabledColor);
    public static readonly BindableProperty BackgroundFocusedColorProperty = BindableProperty.Create(nameof(BackgroundFocusedColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryBackgroundFocusedColor);
    public static readonly BindableProperty BorderModeProperty = BindableProperty.Create(nameof(BorderMode), typeof(BorderModeEnum), typeof(CustomDatePicker), BorderModeEnum.IfValue);
    public static readonly BindableProperty BorderWidthProperty = BindableProperty.Create(nameof(BorderWidth), typeof(double), typeof(CustomDatePicker), 1d);
    public static readonly BindableProperty BorderColorProperty = BindableProperty.Create(nameof(BorderColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryBorderColor);
    public static readonly BindableProperty BorderDisabledColorProperty = BindableProperty.Create(nameof(BorderDisabledColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryBorderDisabledColor);
    public static readonly BindableProperty BorderFocusedColorProperty = BindableProperty.Create(nameof(BorderFocusedColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryBorderHoverFocusedColor);
    public static readonly BindableProperty Android_BorderPressedColorProperty = BindableProperty.Create(nameof(Android_BorderPressedColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryBorderHoverFocusedColor);
    public static readonly BindableProperty Android_BorderFocusedPressedColorProperty = BindableProperty.Create(nameof(Android_BorderFocusedPressedColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryBorderHoverFocusedColor);
    public static readonly BindableProperty CornerRadiusProperty = BindableProperty.Create(nameof(CornerRadius), typeof(int), typeof(CustomDatePicker), 0);
    public static readonly BindableProperty ImageSourceProperty = BindableProperty.Create(nameof(ImageSource), typeof(CustomFontImageSource), typeof(CustomDatePicker));
    public static readonly BindableProperty LeftImageSourceProperty = BindableProperty.Create(nameof(LeftImageSource), typeof(CustomFontImageSource), typeof(CustomDatePicker));
    /// <summary>
    /// Spacing and both paddings default to 16.
    /// </summary>
    public static readonly BindableProperty ImageSpacingProperty = BindableProperty.Create(nameof(ImageSpacing), typeof(double), typeof(CustomDatePicker), 16d);
    public static readonly BindableProperty PaddingLeftProperty = BindableProperty.Create(nameof(PaddingLeft), typeof(double), typeof(CustomDatePicker), 16d);
    public static readonly BindableProperty PaddingRightProperty = BindableProperty.Create(nameof(PaddingRight), typeof(double), typeof(CustomDatePicker), 16d);
    public static readonly BindableProperty PlaceholderProperty = BindableProperty.Create(nameof(Placeholder), typeof(string), typeof(CustomDatePicker), string.Empty);
    public static readonly BindableProperty PlaceholderColorProperty = BindableProperty.Create(nameof(PlaceholderColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryPlaceholderColor);
    public static readonly BindableProperty PlaceholderDisabledColorProperty = BindableProperty.Create(nameof(PlaceholderDisabledColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryPlaceholderDisabledColor);
    public static readonly BindableProperty TextDisabledColorProperty = BindableProperty.Create(nameof(TextDisabledColor), typeof(Color), typeof(CustomDatePicker), DefaultResource.InputSecondaryTextDisabledColor);
    /// <summary>
    /// Defaults to null, so a new field starts empty. TwoWay lets a date picked in the view flow
    /// back to the bound source.
    /// </summary>
    public static readonly BindableProperty DateProperty = BindableProperty.Create(nameof(Date), typeof(DateTime?), typeof(CustomDatePicker), default(DateTime?), BindingMode.TwoWay);
    /// <summary>
    /// The default is read once, when the static field is initialised. A control created on a later
    /// day still defaults to the day the type was first loaded.
    /// </summary>
    public static readonly BindableProperty DefaultDateProperty = BindableProperty.Create(nameof(DefaultDate), typeof(DateTime), typeof(CustomDatePicker), DateTime.Today);

    #endregion
}
