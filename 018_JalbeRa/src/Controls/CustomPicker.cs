using System.ComponentModel;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;
using JalbeRa.Services;

namespace JalbeRa.Controls
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public class CustomPicker : Microsoft.Maui.Controls.Picker
    {
        #region Properties

        public enum VariantEnum { FullBorder, BottomBorder, Filled, Outlined }
        /// <summary>
        /// Used only when Variant is BottomBorder. IfValue shows the underline when an item is
        /// selected or the picker has focus.
        /// </summary>
        public enum BorderModeEnum { IfValue, Never, Always, Normal }
        /// <summary>
        /// Plain field, not a bindable property, so it cannot be set from a style. It changes only
        /// through the IsBorderVisible setter.
        /// </summary>
        protected bool _isBorderVisible;

        public static readonly BindableProperty VariantProperty = BindableProperty.Create(nameof(Variant),
                                                                typeof(VariantEnum), typeof(CustomPicker),
                                                                VariantEnum.FullBorder, defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty BackgroundColorProperty = BindableProperty.Create(nameof(BackgroundColor),
                                                                typeof(Color), typeof(CustomPicker),
                                                                DefaultResource.InputSecondaryBackgroundColor,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty BackgroundDisabledColorProperty = BindableProperty.Create(nameof(BackgroundDisabledColor),
                                                                typeof(Color), typeof(CustomPicker),
                                                                DefaultResource.InputSecondaryBackgroundDisabledColor,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty BackgroundFocusedColorProperty = BindableProperty.Create(nameof(BackgroundFocusedColor),
                                                                typeof(Color), typeof(CustomPicker),
                                                                DefaultResource.InputSecondaryBackgroundFocusedColor,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty BorderModeProperty = BindableProperty.Create(nameof(BorderMode),
                                                                typeof(BorderModeEnum), typeof(CustomPicker),
                                                                BorderModeEnum.IfValue,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty BorderWidthProperty = BindableProperty.Create(nameof(BorderWidth),
                                                                typeof(double), typeof(CustomPicker),
                                                                1.0,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty BorderColorProperty = BindableProperty.Create(nameof(BorderColor),
                                                                typeof(Color), typeof(CustomPicker),
                                                                DefaultResource.InputSecondaryBorderColor,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty BorderDisabledColorProperty = BindableProperty.Create(nameof(BorderDisabledColor),
                                                                typeof(Color), typeof(CustomPicker),
                                                                DefaultResource.InputSecondaryBorderDisabledColor,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty BorderFocusedColorProperty = BindableProperty.Create(nameof(BorderFocusedColor),
                                                                typeof(Color), typeof(CustomPicker),
                                                                DefaultResource.InputSecondaryBorderHoverFocusedColor,
                                                                defaultBindingMode: BindingMode.TwoWay);

        /// <summary>
        /// Defaults to the same color as the focused border, so pressed and focused look alike
        /// unless set separately.
        /// </summary>
        public static readonly BindableProperty Android_BorderPressedColorProperty = BindableProperty.Create(nameof(Android_BorderPressedColor),
                                                                typeof(Color), typeof(CustomPicker),
                                                                DefaultResource.InputSecondaryBorderHoverFocusedColor,
                                                                defaultBindingMode: BindingMode.TwoWay);

        /// <summary>
        /// Same default as the focused border color.
        /// </summary>
        public static readonly BindableProperty Android_BorderFocusedPressedColorProperty = BindableProperty.Create(nameof(Android_BorderFocusedPressedColor),
                                                                typeof(Color), typeof(CustomPicker),
                                                                DefaultResource.InputSecondaryBorderHoverFocusedColor,
                                                                defaultBindingMode: BindingMode.TwoWay);

        /// <summary>
        /// Stored as int, so fractional radii cannot be expressed.
        /// </summary>
        public static readonly BindableProperty CornerRadiusProperty = BindableProperty.Create(nameof(CornerRadius),
                                                                typeof(int), typeof(CustomPicker),
                                                                4,
                                                                defaultBindingMode: BindingMode.TwoWay);

        /// <summary>
        /// Typed as CustomFontImageSource rather than the general ImageSource, so only that source
        /// type can be bound here.
        /// </summary>
        public static readonly BindableProperty ImageSourceProperty = BindableProperty.Create(nameof(ImageSource),
                                                                typeof(CustomFontImageSource), typeof(CustomPicker),
                                                                null,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty LeftImageSourceProperty = BindableProperty.Create(nameof(LeftImageSource),
                                                                typeof(CustomFontImageSource), typeof(CustomPicker),
                                                                null,
                                                                defaultBindingMode: BindingMode.TwoWay);

        /// <summary>
        /// Default distance in device-independent units, like the two paddings below.
        /// </summary>
        public static readonly BindableProperty ImageSpacingProperty = BindableProperty.Create(nameof(ImageSpacing),
                                                                typeof(double), typeof(CustomPicker),
                                                                16.0,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty PaddingLeftProperty = BindableProperty.Create(nameof(PaddingLeft),
                                                                typeof(double), typeof(CustomPicker),
                                                                16.0,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty PaddingRightProperty = BindableProperty.Create(nameof(PaddingRight),
                                                                typeof(double), typeof(CustomPicker),
                                                                16.0,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty TitleDisabledColorProperty = BindableProperty.Create(nameof(TitleDisabledColor),
                                                                typeof(Color), typeof(CustomPicker),
                                                                DefaultResource.InputSecondaryPlaceholderDisabledColor,
                                                                defaultBindingMode: BindingMode.TwoWay);

        public static readonly BindableProperty TextDisabledColorProperty = BindableProperty.Create(nameof(TextDisabledColor),
                                                                typeof(Color), typeof(CustomPicker),
                                                                DefaultResource.InputSecondaryTextDisabledColor,
                                                                defaultBindingMode: BindingMode.TwoWay);

        #endregion

        #region Properties notifying changes

        public event PropertyChangedEventHandler OnBorderVisibleChanged;

        /// <summary>
        /// Resolved on every access. When no implementation is registered the lookup yields null,
        /// which the constructor tolerates with ?. so that no default style is used.
        /// </summary>
        protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();

        #endregion

        #region Constructors

        /// <summary>
        /// The default style comes from the service, and the border state is then computed once for
        /// the initial values.
        /// </summary>
        public CustomPicker()
        {
            // Assigned in the constructor, so a Style set later in markup or code replaces this
            // default entirely rather than merging with it.
            var defaultStyle = _defaultStyleService?.GetDefaultStyle(this);
            if (defaultStyle != null)
            {
                Style = defaultStyle;
            }

            // This runs after the default style is applied, because that style may set Variant or
            // BorderMode. In every other combination IsBorderVisible stays false until one of the
            // properties in the switch below changes.
            if (Variant == VariantEnum.BottomBorder && BorderMode == BorderModeEnum.IfValue)
                RefreshBorderVisible();
        }

        #endregion


        #region Methods

        /// <summary>
        /// Recomputes underline visibility from Variant, BorderMode, the selection and focus.
        /// </summary>
        protected void RefreshBorderVisible()
        {
            // For FullBorder the value is left as it is, so IsBorderVisible keeps whatever it last
            // held and is not reset to false.
            if (Variant == VariantEnum.BottomBorder)
                IsBorderVisible = BorderMode switch
                {
                    BorderModeEnum.IfValue => SelectedIndex > -1 && SelectedItem != null || IsFocused,
                    BorderModeEnum.Always => true,
                    _ => false,
                };
        }

        protected override void OnPropertyChanged([System.Runtime.CompilerServices.CallerMemberName] string propertyName = null)
        {
            // The base call runs first so bindings and subscribers see the change before the
            // handler reacts. Handler is null until the control is attached to a platform view,
            // and a handler of another type is not notified.
            base.OnPropertyChanged(propertyName);
#if ANDROID
            (Handler as CustomPickerHandler)?.OnPropertyChanged(propertyName);
#endif

            // Only these properties feed the border rule. IsBorderVisible itself is not listed, so
            // setting it from RefreshBorderVisible re-enters this method without looping.
            switch (propertyName)
            {
                case nameof(IsFocused):
                case nameof(SelectedItem):
                case nameof(SelectedIndex):
                case nameof(BorderMode):
                case nameof(Variant):
                    RefreshBorderVisible();
                    break;
            }
        }


        #endregion
        #region Properties

        /// <summary>
        /// The setter is public, but any later change to focus, selection or BorderMode recomputes
        /// the value for BottomBorder and overwrites a manually set one.
        /// </summary>
        public bool IsBorderVisible
        {
            get => _isBorderVisible;
            set
            {
                // The equality check stops repeated refreshes from raising a change notification
                // when the visibility did not change.
                if (value != _isBorderVisible)
                {
                    _isBorderVisible = value;
                    // This goes through the override above, so the handler is told about the
                    // border change under the name IsBorderVisible.
                    OnPropertyChanged(nameof(IsBorderVisible));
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

        public Color TitleDisabledColor
        {
            get => (Color)GetValue(TitleDisabledColorProperty);
            set => SetValue(TitleDisabledColorProperty, value);
        }

        public Color TextDisabledColor
        {
            get => (Color)GetValue(TextDisabledColorProperty);
            set => SetValue(TextDisabledColorProperty, value);
        }

        public Color BackgroundColor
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

        #endregion
    }
}
