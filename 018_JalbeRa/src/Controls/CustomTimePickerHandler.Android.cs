/*
 * Drives an Android time picker for CustomTimePicker by turning the cross-platform control's
 * properties into native text colors, hint, padding, icons and background drawables.
 * CreatePlatformView wires the native picker's show and hide hooks to a TimePickerDialog, and the
 * dialog's callback writes the chosen time back to the control. InitialUpdates subscribes to the
 * control's visibility events and to its image sources, then pushes every property once. Later
 * changes arrive by name at OnPropertyChanged, which calls only the matching Update methods.
 * Background drawing switches on Variant: a rounded stroked shape, or a fill whose shader paints a
 * bottom border.
 */
using System.ComponentModel;
using Android.App;
using Android.Content.Res;
using Android.Graphics;
using Android.Graphics.Drawables;
using Android.Graphics.Drawables.Shapes;
using Android.Text.Format;
using Android.Views;
using Android.Widget;
using Java.Lang;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using Microsoft.Maui.Graphics;
using Microsoft.Maui.Handlers;
using Microsoft.Maui.Platform;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using Button = Microsoft.Maui.Controls.Button;
using VisualElement = Microsoft.Maui.Controls.VisualElement;

namespace JalbeRa.Controls;

public partial class CustomTimePickerHandler : TimePickerHandler
{
    /// <summary>
    /// These delegates are kept in fields so DisconnectHandler can remove the same instances; a
    /// lambda written again inline would not match and could not be unsubscribed.
    /// </summary>
    protected PropertyChangedEventHandler? _onValueVisibleChangedHandler;
    protected PropertyChangedEventHandler? _onBorderVisibleChangedHandler;
    private MauiTimePicker? _timePicker;
    private TimePickerDialog? _dialog;
    /// <summary>
    /// The image source instances that currently carry OnImageSourcePropertyChanged, remembered so
    /// the handler can be detached from them when the control's sources are swapped or the handler
    /// disconnects.
    /// </summary>
    private ImageSource? _subscribedImageSource;
    private ImageSource? _subscribedLeftImageSource;

    /// <summary>
    /// Each Update method runs its body through these wrappers, so all of them share one path
    /// through HandlerHelper instead of handling exceptions themselves.
    /// </summary>
    protected void HandleException(Action action) => HandlerHelper.HandleException<ViewHandler>(this, action);
    protected Task HandleExceptionAsync(Func<Task> asyncAction) => HandlerHelper.HandleExceptionAsync<ViewHandler>(this, asyncAction);

    /// <summary>
    /// Hides the base property with a typed view; if the virtual view is not a CustomTimePicker the
    /// cast yields null despite the null-forgiving operator.
    /// </summary>
    protected CustomTimePicker VirtualView => (base.VirtualView as CustomTimePicker)!;

    /// <summary>
    /// Must run before property changes can be relayed, since it attaches the event handlers and
    /// applies the first full state. Being async void, it returns to its caller at the icon await,
    /// so UpdateAccessibility runs only after the icons have loaded.
    /// </summary>
    public async void InitialUpdates()
    {
        // 1. Subscribe to property changed events
        _onValueVisibleChangedHandler = (s, e) => OnPropertyChanged(nameof(CustomTimePicker.IsValueVisible));
        VirtualView.OnValueVisibleChanged += _onValueVisibleChangedHandler;
        _onBorderVisibleChangedHandler = (s, e) => OnPropertyChanged(nameof(CustomTimePicker.IsBorderVisible));
        VirtualView.OnBorderVisibleChanged += _onBorderVisibleChangedHandler;

        // Subscribe to image source changes
        UpdateImageSourceSubscriptions();

        // 2. Update properties that require platform-specific handling
        UpdateGravity();
        UpdateText();
        UpdateTextColor();
        UpdatePadding();
        UpdatePlaceholder();
        UpdatePlaceholderColor();
        UpdateBackgroundAndBorderColor();
        await UpdateIconAsync();
        UpdateAccessibility();
    }

    protected override void DisconnectHandler(MauiTimePicker platformView)
    {
        base.DisconnectHandler(platformView);
        // Removes the exact delegates stored in InitialUpdates; removing a null delegate is a
        // no-op if InitialUpdates never ran.
        VirtualView.OnValueVisibleChanged -= _onValueVisibleChangedHandler;
        VirtualView.OnBorderVisibleChanged -= _onBorderVisibleChangedHandler;

        // Unsubscribe from image sources
        if (_subscribedImageSource != null)
            _subscribedImageSource.PropertyChanged -= OnImageSourcePropertyChanged;
        if (_subscribedLeftImageSource != null)
            _subscribedLeftImageSource.PropertyChanged -= OnImageSourcePropertyChanged;
        _subscribedImageSource = null;
        _subscribedLeftImageSource = null;

        // An open dialog is hidden and disposed here because the picker it belongs to is going
        // away.
        if (_dialog != null)
        {
            _dialog.Hide();
            _dialog.Dispose();
            _dialog = null;
        }
    }

    protected override MauiTimePicker CreatePlatformView()
    {
        // The native picker opens and closes the dialog through these delegates, which keeps
        // dialog creation and the _dialog field under this handler's control.
        _timePicker = new MauiTimePicker(Context)
        {
            ShowPicker = ShowPickerDialog,
            HidePicker = HidePickerDialog,
        };
        return _timePicker;
    }

    protected override TimePickerDialog CreateTimePickerDialog(int hour, int minute)
    {
        // The callback writes the picked hour and minute with seconds fixed at zero, so 14:30
        // becomes TimeSpan 14:30:00.
        var dialog = new TimePickerDialog(Context, (obj, args) =>
        {
            // The dialog can outlive the connection, so the callback does nothing when either view
            // is gone.
            if (VirtualView is null || PlatformView is null)
                return;

            VirtualView.Time = new TimeSpan(args.HourOfDay, args.Minute, 0);

            ((IElementController)VirtualView).SetValueFromRenderer(Button.IsFocusedProperty, false);

            // Drops the reference only; the dialog itself is not hidden or disposed here.
            if (_dialog is not null)
                _dialog = null;
        }, hour, minute, Use24HourView);

        return dialog;
    }

    protected void ShowPickerDialog()
    {
        if (VirtualView == null)
            return;

        // Time is nullable, so an unset value falls back to DefaultTime to seed the dialog's
        // starting hour and minute.
        var time = VirtualView.Time ?? VirtualView.DefaultTime;
        ShowPickerDialog(time.Hours, time.Minutes);
    }

    private void ShowPickerDialog(int hour, int minute)
    {
        // Each opening builds a fresh dialog and replaces the previous reference without disposing
        // it.
        _dialog = CreateTimePickerDialog(hour, minute);
        _dialog.Show();
    }

    private void HidePickerDialog()
    {
        _dialog?.Hide();
        _dialog = null;
    }

    /// <summary>
    /// True for Format "HH:mm" regardless of device setting, or for Format "t" when the device uses
    /// a 24-hour clock; "t" on a 12-hour device, or any other format, gives false.
    /// </summary>
    private bool Use24HourView => VirtualView != null && ((DateFormat.Is24HourFormat(PlatformView?.Context)
        && VirtualView.Format == "t") || VirtualView.Format == "HH:mm");

    /// <summary>
    /// Property names with no case fall through and change nothing. Being async void, the icon
    /// branch returns before the image has finished loading.
    /// </summary>
    public async void OnPropertyChanged(string? propertyName = null)
    {
        switch (propertyName)
        {
            case nameof(CustomTimePicker.IsFocused):
                UpdateText();
                UpdateBackgroundAndBorderColor();
                break;
            case nameof(CustomTimePicker.IsValueVisible):
            case nameof(CustomTimePicker.Time):
                UpdateText();
                break;
            // Text color updates
            case nameof(CustomTimePicker.TextColor):
            case nameof(CustomTimePicker.TextDisabledColor):
                UpdateTextColor();
                break;
            // Placeholder updates
            case nameof(CustomTimePicker.Placeholder):
                UpdatePlaceholder();
                break;
            case nameof(CustomTimePicker.PlaceholderColor):
            case nameof(CustomTimePicker.PlaceholderDisabledColor):
                UpdatePlaceholderColor();
                break;
            // ImageSpacing is grouped with the sources because the compound drawable padding is
            // only set inside GetBitmapDrawable.
            case nameof(CustomTimePicker.ImageSpacing):
            case nameof(CustomTimePicker.ImageSource):
            case nameof(CustomTimePicker.LeftImageSource):
                // Update subscriptions
                UpdateImageSourceSubscriptions();
                await UpdateIconAsync();
                break;
            // Padding updates
            case nameof(CustomTimePicker.PaddingLeft):
            case nameof(CustomTimePicker.PaddingRight):
                UpdatePadding();
                break;
            // Background and border updates
            case nameof(CustomTimePicker.Android_BorderFocusedPressedColor):
            case nameof(CustomTimePicker.Android_BorderPressedColor):
            case nameof(CustomTimePicker.BackgroundColor):
            case nameof(CustomTimePicker.BackgroundDisabledColor):
            case nameof(CustomTimePicker.BackgroundFocusedColor):
            case nameof(CustomTimePicker.BorderColor):
            case nameof(CustomTimePicker.BorderDisabledColor):
            case nameof(CustomTimePicker.BorderFocusedColor):
            case nameof(CustomTimePicker.BorderWidth):
            case nameof(CustomTimePicker.CornerRadius):
            case nameof(CustomTimePicker.IsBorderVisible):
            case nameof(CustomTimePicker.Height):
            case nameof(CustomTimePicker.Variant):
                UpdateBackgroundAndBorderColor();
                break;
            case nameof(CustomTimePicker.AutomationId):
            case nameof(CustomTimePicker.StyleId):
                UpdateAccessibility();
                break;
        }
    }

    /// <summary>
    /// Any property change on a subscribed source, such as a new glyph or color, reloads both
    /// icons.
    /// </summary>
    protected async void OnImageSourcePropertyChanged(object? sender, PropertyChangedEventArgs e)
    {
        await UpdateIconAsync();
    }

    private void UpdateImageSourceSubscriptions()
    {
        if (_subscribedImageSource != null)
            _subscribedImageSource.PropertyChanged -= OnImageSourcePropertyChanged;
        if (_subscribedLeftImageSource != null)
            _subscribedLeftImageSource.PropertyChanged -= OnImageSourcePropertyChanged;
        _subscribedImageSource = VirtualView.ImageSource;
        _subscribedLeftImageSource = VirtualView.LeftImageSource;
        if (_subscribedImageSource != null)
            _subscribedImageSource.PropertyChanged += OnImageSourcePropertyChanged;
        if (_subscribedLeftImageSource != null)
            _subscribedLeftImageSource.PropertyChanged += OnImageSourcePropertyChanged;
    }

    /// <summary>
    /// Only the vertical gravity is set; the horizontal gravity is left as it is.
    /// </summary>
    protected void UpdateGravity() => HandleException(() =>
    {
        PlatformView.Gravity = GravityFlags.CenterVertical;
    });

    /// <summary>
    /// Only the empty case is handled: a null Time clears the text, while a set time leaves the
    /// existing text untouched.
    /// </summary>
    protected void UpdateText() => HandleException(() =>
    {
        if (VirtualView.Time == null)
            PlatformView.Text = string.Empty;
    });

    protected void UpdatePlaceholder() => HandleException(() =>
    {
        PlatformView.Hint = VirtualView.Placeholder;
    });

    protected void UpdatePlaceholderColor() => HandleException(() =>
    {
        // A negative attribute matches the state being absent, so the second entry applies while
        // the view is disabled.
        PlatformView.SetHintTextColor(new ColorStateListBuilder
        {
            [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.PlaceholderColor.ToNonNullable(),
            [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.PlaceholderDisabledColor.ToNonNullable(),
        });
    });

    protected void UpdateTextColor() => HandleException(() =>
    {
        PlatformView.SetTextColor(new ColorStateListBuilder
        {
            [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.TextColor.ToNonNullable(),
            [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.TextDisabledColor.ToNonNullable(),
        });
    });

    protected void UpdatePadding() => HandleException(() =>
    {
        // Only horizontal padding is set, converted from dp to pixels; top and bottom padding are
        // forced to zero.
        PlatformView.SetPadding(VirtualView.PaddingLeft.DpToPixels(), 0, VirtualView.PaddingRight.DpToPixels(), 0);
    });

    /// <summary>
    /// Both drawables are loaded before one native call applies them. The relative form puts
    /// LeftImageSource at the start edge and ImageSource at the end edge, which swap sides in a
    /// right-to-left layout. A null source yields null, which removes that icon.
    /// </summary>
    protected async Task UpdateIconAsync()
    {
        await HandleExceptionAsync(async () =>
        {
            var icon = await GetBitmapDrawable(VirtualView.ImageSource);
            var leftIcon = await GetBitmapDrawable(VirtualView.LeftImageSource);
            PlatformView.SetCompoundDrawablesRelativeWithIntrinsicBounds(leftIcon, null, icon, null);
        });
    }

    /// <summary>
    /// Returns null for a null source or an empty FontImageSource, otherwise the loaded platform
    /// drawable.
    /// </summary>
    protected async Task<Drawable?> GetBitmapDrawable(ImageSource? source)
    {
        if (source is not null)
        {
            if (source is FontImageSource f && f.IsEmpty)
            {
                return null;
            }

            Microsoft.Maui.Graphics.Color stateEnabledColor = null!;
            // Drawable tint lists need API 23, so on older devices a FontImageSource's color is
            // captured here and applied with SetTint once the image has loaded.
            if ((int)Android.OS.Build.VERSION.SdkInt < 23 && source is FontImageSource fontImageSource)
            {
                stateEnabledColor = fontImageSource.Color;
            }

            if (source is CustomFontImageSource custom)
            {
                // The glyph is rendered in white so that its color comes from the tint list below,
                // which varies with focus, press and enabled state.
                source = custom.ToInvariantFontImageSource(Colors.White);
                PlatformView.CompoundDrawablePadding = VirtualView.ImageSpacing.DpToPixels();
                if ((int)Android.OS.Build.VERSION.SdkInt >= 23)
                {
                    // Entries run from the most specific state set to the least, because an
                    // Android ColorStateList returns the color of the first state set that
                    // matches. A focused and pressed view therefore gets
                    // Android_FocusedPressedColor, not FocusedColor.
                    PlatformView.CompoundDrawableTintList = new ColorStateListBuilder
                    {
                        [new[] { Android.Resource.Attribute.StateFocused, Android.Resource.Attribute.StatePressed }] = custom.Android_FocusedPressedColor.ToNonNullable(),
                        [new[] { Android.Resource.Attribute.StateFocused }] = custom.FocusedColor.ToNonNullable(),
                        [new[] { -Android.Resource.Attribute.StateEnabled }] = custom.DisabledColor.ToNonNullable(),
                        [new[] { Android.Resource.Attribute.StateEnabled, Android.Resource.Attribute.StatePressed }] = custom.Android_PressedColor.ToNonNullable(),
                        [new[] { Android.Resource.Attribute.StateEnabled }] = custom.Color.ToNonNullable()
                    };
                }
            }
            else
            {
                PlatformView.CompoundDrawablePadding = VirtualView.ImageSpacing.DpToPixels();
                if ((int)Android.OS.Build.VERSION.SdkInt >= 23)
                {
                    // Clears any tint left by an earlier CustomFontImageSource so a plain image
                    // keeps its own colors.
                    PlatformView.CompoundDrawableTintList = null;
                }
            }

            var image = await source.GetPlatformImageAsync(MauiContext!);

            if (stateEnabledColor is not null)
            {
                // Only reached on pre-23 devices with a FontImageSource, where the tint replaces
                // the missing tint list.
                image?.Value.SetTint((int)stateEnabledColor.ToPlatform());
            }
            return image?.Value;
        }
        return null;
    }

    protected void UpdateBackgroundAndBorderColor() => HandleException(() =>
    {
        // BottomBorder draws a fill with a bottom line; every other variant draws a rounded shape
        // with a full stroke.
        if (VirtualView.Variant == CustomTimePicker.VariantEnum.BottomBorder)
            UpdateFilledBackgroundAndBorderColor();
        else
            UpdateSecondaryBackgroundAndBorderColor();
    });

    protected void UpdateSecondaryBackgroundAndBorderColor()
    {
        var gradientDrawable = new GradientDrawable();

        gradientDrawable.SetCornerRadius(((float)VirtualView.CornerRadius).DpToPixels());
        // The stroke and fill take state lists, so the drawable picks its focused, pressed or
        // disabled colors by itself as the view's state changes.
        gradientDrawable.SetStroke(VirtualView.BorderWidth.DpToPixels(), BorderColorStateList);

        gradientDrawable.SetColor(BackgroundColorStateList);

        PlatformView.Background = gradientDrawable;
    }

    protected void UpdateFilledBackgroundAndBorderColor()
    {
        var paintDrawable = new PaintDrawable()
        {
            Shape = new RectShape()
        };
        // Corner radius is converted from dp to pixels, the same as the stroke width.
        paintDrawable.SetCornerRadius(((float)VirtualView.CornerRadius).DpToPixels());

        // Only show bottom border when border is visible and has a visible color
        if (VirtualView.IsBorderVisible &&
            VirtualView.BorderColor != Colors.Transparent)
        {
            paintDrawable.SetShaderFactory(new BottomBorderShaderFactory(VirtualView, PlatformView, BackgroundColorStateList, BorderColorStateList));
        }
        else
        {
            // Without a visible border the fill is resolved once, for the current drawable state,
            // falling back to BackgroundColor. It does not track later state changes, so a focus
            // change has to rebuild it through OnPropertyChanged.
            paintDrawable.SetTint(
            BackgroundColorStateList.GetColorForState(
                PlatformView.GetDrawableState(),
                VirtualView.BackgroundColor.ToAndroid()));
        }

        PlatformView.Background = paintDrawable;
    }

    /// <summary>
    /// Paints the filled variant as a vertical gradient with hard stops: background color down to
    /// the border line, border color below it.
    /// </summary>
    protected class BottomBorderShaderFactory : ShapeDrawable.ShaderFactory
    {
        private readonly CustomTimePicker _element;
        private readonly Android.Views.View _control;
        private readonly ColorStateList _backgroundColors;
        private readonly ColorStateList _borderColors;

        public BottomBorderShaderFactory(
            CustomTimePicker element,
            Android.Views.View control,
            ColorStateList backgroundColors,
            ColorStateList borderColors)
        {
            _element = element;
            _control = control;
            _backgroundColors = backgroundColors;
            _borderColors = borderColors;
        }

        public override Android.Graphics.Shader? Resize(int width, int height)
        {
            // borderSize is the fraction of the height where the background stops. For BorderWidth
            // 2 and Height 40 it is 1 - 2/40 = 0.95, so the top 95% is background and the bottom
            // 5% is border.
            var borderSize = (float)(1 - (_element.BorderWidth / _element.Height));
            // With Height 0 the division gives a non-finite value, so the fraction is reset to 1
            // and the whole shape is background.
            if (_element.Height == 0)
            {
                borderSize = 1;
            }

            // Colors are resolved from the control's state when the shape is resized; the shader
            // holds fixed colors, not state lists.
            var drawableState = _control.GetDrawableState();
            var start = _backgroundColors.GetColorForState(drawableState, _element.BackgroundColor.ToAndroid());
            var end = _borderColors.GetColorForState(drawableState, Colors.Transparent.ToAndroid());

            // The gradient runs from the top to the element's Height in pixels rather than the
            // width and height passed in. Repeating each color at the shared stop borderSize makes
            // a sharp edge instead of a blend, and Clamp extends the last color past the end.
            return new LinearGradient(
                    0, 0, 0, _element.Height.DpToPixels(),
                    [start, start, end, end],
                    [0, borderSize, borderSize, 1],
                    Shader.TileMode.Clamp);
        }
    }

    /// <summary>
    /// A new list is built on each read. Focus is checked before enabled, so a focused view shows
    /// BackgroundFocusedColor whether pressed or not, and a disabled view matches only the last
    /// entry.
    /// </summary>
    protected ColorStateList BackgroundColorStateList =>
        new ColorStateListBuilder
        {
            [new[] { Android.Resource.Attribute.StateFocused, Android.Resource.Attribute.StatePressed }] = VirtualView.BackgroundFocusedColor,
            [new[] { Android.Resource.Attribute.StateFocused }] = VirtualView.BackgroundFocusedColor,
            [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.BackgroundColor,
            [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.BackgroundDisabledColor,
        };

    /// <summary>
    /// Ordered like the icon tint list: focused and pressed, focused, disabled, enabled and
    /// pressed, then enabled. The first matching state set decides the border color.
    /// </summary>
    protected ColorStateList BorderColorStateList =>
        new ColorStateListBuilder
        {
            [new[] { Android.Resource.Attribute.StateFocused, Android.Resource.Attribute.StatePressed }] = VirtualView.Android_BorderFocusedPressedColor,
            [new[] { Android.Resource.Attribute.StateFocused }] = VirtualView.BorderFocusedColor,
            [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.BorderDisabledColor,
            [new[] { Android.Resource.Attribute.StateEnabled, Android.Resource.Attribute.StatePressed }] = VirtualView.Android_BorderPressedColor,
            [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.BorderColor
        };
    
    protected void UpdateAccessibility() => HandleException(() =>
    {
        // An AutomationId that is already set is kept. Once filled it is no longer empty, so later
        // calls leave it alone.
        if (string.IsNullOrEmpty(VirtualView.AutomationId))
        {
            VirtualView.AutomationId = VirtualView.GetAccessibilityValue();
        }
    });
}
