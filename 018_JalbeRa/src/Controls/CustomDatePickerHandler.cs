/*
 * Adapts the MAUI date picker on Android to the extra properties of CustomDatePicker: placeholder,
 * state-dependent text, background and border colors, start and end icons, padding and
 * accessibility id. It also owns one native DatePickerDialog, which the platform view opens and
 * closes through the ShowPicker and HidePicker delegates set in CreatePlatformView. InitialUpdates
 * must run once the view is connected, to subscribe to the control's events and apply every
 * setting. After that, OnPropertyChanged sends each changed property name to the one Update method
 * that rebuilds the affected native state. DisconnectHandler removes the subscriptions and
 * disposes the dialog.
 */
using Android.Content;
using Android.Content.Res;
using Android.Graphics;
using Android.Graphics.Drawables;
using Android.Graphics.Drawables.Shapes;
using Android.OS;
using Android.Views;
using Android.Widget;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using Microsoft.Maui.Graphics;
using Microsoft.Maui.Handlers;
using Microsoft.Maui.Platform;
using JalbeRa.Controls;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using System;
using System.ComponentModel;
using System.Threading.Tasks;
using static JalbeRa.Helpers.HandlerHelper;
using Attr = Android.Resource.Attribute;
using DateTime = System.DateTime;

namespace JalbeRa.Controls;


public class CustomDatePickerHandler : DatePickerHandler
{
    /// <summary>
    /// The two visibility handlers are kept in fields because each lambda makes a new delegate
    /// instance, and only the stored instance can be removed again in DisconnectHandler.
    /// </summary>
    protected PropertyChangedEventHandler _onValueVisibleChangedHandler;
    protected PropertyChangedEventHandler _onBorderVisibleChangedHandler;
    protected void HandleException(Action action) => HandlerHelper.HandleException<ViewHandler>(this, action);
    protected Task HandleExceptionAsync(Func<Task> asyncAction) => HandlerHelper.HandleExceptionAsync<ViewHandler>(this, asyncAction);
    /// <summary>
    /// The as-cast yields null when the bound view is not a CustomDatePicker, which is why several
    /// methods check it for null.
    /// </summary>
    protected CustomDatePicker VirtualView => base.VirtualView as CustomDatePicker;
    /// <summary>
    /// A single dialog is reused across openings; it stays null until CreatePlatformView or the
    /// first ShowPickerDialog builds it.
    /// </summary>
    Android.App.DatePickerDialog _dialog;
    /// <summary>
    /// Keeps the image sources that currently carry our handler, so they can be detached even after
    /// the control points to new sources.
    /// </summary>
    ImageSource _subscribedImageSource;
    ImageSource _subscribedLeftImageSource;

    public CustomDatePickerHandler()
    {
    }

    /// <summary>
    /// Order matters here: the event subscriptions and image-source subscriptions come first, so
    /// later changes are not missed. UpdateAccessibility runs only after the awaited icon load has
    /// finished.
    /// </summary>
    public async void InitialUpdates()
    {
        _onValueVisibleChangedHandler = new PropertyChangedEventHandler((sender, e) => OnPropertyChanged(nameof(VirtualView.IsValueVisible)));
        VirtualView.OnValueVisibleChanged += _onValueVisibleChangedHandler;
        _onBorderVisibleChangedHandler = new PropertyChangedEventHandler((sender, e) => OnPropertyChanged(nameof(VirtualView.IsBorderVisible)));
        VirtualView.OnBorderVisibleChanged += _onBorderVisibleChangedHandler;
        ResubscribeImageSources();
        UpdateGravity();
        UpdateText();
        UpdatePlaceholder();
        UpdatePlaceholderColor();
        UpdateTextColor();
        UpdatePadding();
        UpdateBackgroundAndBorderColor();
        await UpdateIconAsync();
        UpdateAccessibility();
    }

    /// <summary>
    /// The dialog is hidden and disposed, and the field is cleared. A handler connected again later
    /// then builds a fresh dialog on its next opening.
    /// </summary>
    protected override void DisconnectHandler(Microsoft.Maui.Platform.MauiDatePicker platformView)
    {
        base.DisconnectHandler(platformView);

        VirtualView.OnValueVisibleChanged -= _onValueVisibleChangedHandler;
        VirtualView.OnBorderVisibleChanged -= _onBorderVisibleChangedHandler;
        if (VirtualView.ImageSource != null)
            VirtualView.ImageSource.PropertyChanged -= OnImageSourcePropertyChanged;
        if (VirtualView.LeftImageSource != null)
            VirtualView.LeftImageSource.PropertyChanged -= OnImageSourcePropertyChanged;
        if (_dialog is not null)
        {
            _dialog.Hide();
            _dialog.Dispose();
            _dialog = null;
        }
    }

    /// <summary>
    /// When a VirtualView is present, the dialog is built in advance from Date, or from DefaultDate
    /// when Date is null. Without a VirtualView, no dialog is made here, and ShowPickerDialog
    /// creates it on first use.
    /// </summary>
    protected override MauiDatePicker CreatePlatformView()
    {
        var control = new Microsoft.Maui.Platform.MauiDatePicker(Context)
        {
            ShowPicker = ShowPickerDialog,
            HidePicker = HidePickerDialog,
        };
        // if no date set yet, use DefaultDate
        System.DateTime? date = null;
        if (VirtualView is not null && VirtualView.Date.HasValue)
        {
            date = new System.DateTime?(VirtualView.Date.Value);
        }
        else if (VirtualView is not null && !VirtualView.Date.HasValue)
        {
            date = new System.DateTime?(VirtualView.DefaultDate);
        }

        // create native dialog from public DatePicker
        if (date.HasValue)
        {
            _dialog = CreateDatePickerDialog(date.Value.Year, date.Value.Month, date.Value.Day);
        }
        return control;
    }

    /// <summary>
    /// The date-set callback is the only path by which a date the user picks is written back to the
    /// control, wrapped as a nullable DateTime.
    /// </summary>
    protected override Android.App.DatePickerDialog CreateDatePickerDialog(int year, int month, int day)
    {
        var dialog = new Android.App.DatePickerDialog(
            Context,
            (o, e) =>
            {
                if (VirtualView is not null)
                    VirtualView.Date = new DateTime?(e.Date);
            },
            year,
            month,
            day
        );
        return dialog;
    }

    /// <summary>
    /// Returns without effect when no view is attached or the dialog is already on screen, so
    /// repeated taps do not reopen it.
    /// </summary>
    protected void ShowPickerDialog()
    {
        if (VirtualView is null)
            return;
        if (this._dialog is not null && this._dialog.IsShowing)
            return;
        // if no date set yet, use DefaultDate
        System.DateTime date = !VirtualView.Date.HasValue ? VirtualView.DefaultDate : VirtualView.Date.Value;
        // Android's DatePickerDialog counts months from zero, so a .NET month of 3 is passed as 2.
        ShowPickerDialog(date.Year, date.Month - 1, date.Day);
    }

    /// <summary>
    /// A new dialog gets the date through its constructor. An existing dialog gets it through a
    /// one-shot ShowEvent handler that removes itself after calling UpdateDate, so repeated
    /// openings do not pile up handlers.
    /// </summary>
    protected void ShowPickerDialog(int year, int month, int day)
    {
        if (_dialog is null)
        {
            _dialog = CreateDatePickerDialog(year, month, day);
        }
        else
        {
            EventHandler setDateLater = null;
            setDateLater = (sender, e) =>
            {
                _dialog.UpdateDate(year, month, day);
                _dialog.ShowEvent -= setDateLater;
            };
            _dialog.ShowEvent += setDateLater;
        }
        _dialog.Show();
    }

    protected void HidePickerDialog()
    {
        _dialog?.Hide();
    }

    /// <summary>
    /// Each property name maps to the narrowest update it needs, and names not listed are ignored.
    /// A change of focus refreshes both text and colors, since the background and border lists
    /// depend on the focused state.
    /// </summary>
    public async void OnPropertyChanged(string propertyName = null)
    {
        switch (propertyName)
        {
            case nameof(VirtualView.IsFocused):
                UpdateText();
                UpdateBackgroundAndBorderColor();
                break;
            case nameof(VirtualView.IsValueVisible):
            case nameof(VirtualView.Date):
                UpdateText();
                break;
            case nameof(VirtualView.Placeholder):
                UpdatePlaceholder();
                break;
            case nameof(VirtualView.PlaceholderColor):
            case nameof(VirtualView.PlaceholderDisabledColor):
                UpdatePlaceholderColor();
                break;
            case nameof(VirtualView.TextColor):
            case nameof(VirtualView.TextDisabledColor):
                UpdateTextColor();
                break;
            case nameof(VirtualView.ImageSpacing):
            case nameof(VirtualView.LeftImageSource):
            case nameof(VirtualView.ImageSource):
                // Resubscribing comes before the icon reload, so the handler follows the new
                // source objects and not the replaced ones.
                ResubscribeImageSources();
                await UpdateIconAsync();
                break;
            case nameof(VirtualView.PaddingLeft):
            case nameof(VirtualView.PaddingRight):
                UpdatePadding();
                break;
            case nameof(VirtualView.Android_BorderFocusedPressedColor):
            case nameof(VirtualView.Android_BorderPressedColor):
            case nameof(VirtualView.BackgroundColor):
            case nameof(VirtualView.BackgroundDisabledColor):
            case nameof(VirtualView.BackgroundFocusedColor):
            case nameof(VirtualView.BorderColor):
            case nameof(VirtualView.BorderDisabledColor):
            case nameof(VirtualView.BorderFocusedColor):
            case nameof(VirtualView.BorderWidth):
            case nameof(VirtualView.CornerRadius):
            case nameof(VirtualView.IsBorderVisible):
            case "Height":
            case nameof(VirtualView.Variant):
                UpdateBackgroundAndBorderColor();
                break;
            case nameof(VirtualView.AutomationId):
            case nameof(VirtualView.StyleId):
                UpdateAccessibility();
                break;
        }
    }

    /// <summary>
    /// Any property change on either image source reloads both icons, because UpdateIconAsync
    /// always sets both compound drawables together.
    /// </summary>
    protected async void OnImageSourcePropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        await UpdateIconAsync();
    }

    /// <summary>
    /// Detaching from the stored old sources happens before the new ones are read, so a replaced
    /// source no longer triggers icon reloads.
    /// </summary>
    private void ResubscribeImageSources()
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

    protected void UpdateGravity()
    {
        HandleException(() =>
        {
            PlatformView.Gravity = GravityFlags.CenterVertical;
        });
    }

    protected void UpdateText()
    {
        HandleException(() =>
        {
            // With no date, the text is cleared so the Hint placeholder shows. With a date set,
            // the text is left as the base DatePicker handler wrote it.
            if (!VirtualView.Date.HasValue) PlatformView.Text = string.Empty;
        });
    }

    protected void UpdatePlaceholder()
    {
        HandleException(() =>
        {
            PlatformView.Hint = VirtualView.Placeholder;
        });
    }

    protected void UpdatePlaceholderColor()
    {
        HandleException(() =>
        {
            // The enabled entry covers normal use and the negated enabled entry covers the
            // disabled state, so the hint color follows IsEnabled without further updates.
            PlatformView.SetHintTextColor(new ColorStateListBuilder(2)
            {
                [new[] { Attr.StateEnabled }] = VirtualView.PlaceholderColor.ToNonNullable(),
                [new[] { -Attr.StateEnabled }] = VirtualView.PlaceholderDisabledColor.ToNonNullable(),
            });
        });
    }

    protected void UpdateTextColor()
    {
        HandleException(() =>
        {
            PlatformView.SetTextColor(new ColorStateListBuilder(2)
            {
                [new[] { Attr.StateEnabled }] = VirtualView.TextColor.ToNonNullable(),
                [new[] { -Attr.StateEnabled }] = VirtualView.TextDisabledColor.ToNonNullable(),
            });
        });
    }

    protected void UpdatePadding()
    {
        HandleException(() =>
        {
            // Only horizontal padding comes from the control; vertical padding is zero, and the
            // CenterVertical gravity keeps the text at mid-height.
            PlatformView.SetPadding(DpToPixels(VirtualView.PaddingLeft), 0, DpToPixels(VirtualView.PaddingRight), 0);
        });
    }

    /// <summary>
    /// The relative setter puts LeftImageSource in the start slot and ImageSource in the end slot,
    /// so the two swap sides in right-to-left layouts. A null drawable leaves its slot empty.
    /// </summary>
    protected async System.Threading.Tasks.Task UpdateIconAsync()
    {
        await HandleExceptionAsync(async () =>
        {
            var icon = await GetBitmapDrawable(VirtualView.ImageSource);
            var leftIcon = await GetBitmapDrawable(VirtualView.LeftImageSource);
            PlatformView.SetCompoundDrawablesRelativeWithIntrinsicBounds(leftIcon, null, icon, null);
        });
    }

    /// <summary>
    /// Returns null for a null source or an empty FontImageSource. Loading also sets drawable
    /// padding and the tint list on the shared PlatformView. UpdateIconAsync loads the end icon
    /// first, so the start icon's settings win when both are present.
    /// </summary>
    protected async Task<Android.Graphics.Drawables.Drawable> GetBitmapDrawable(ImageSource source)
    {
        if (source is ImageSource imageSource)
        {
            if (imageSource is FontImageSource f && f.IsEmpty)
            {
                return default;
            }

            Microsoft.Maui.Graphics.Color stateEnabledColor = null;
            var fontImageSource = imageSource as FontImageSource;
            // CompoundDrawableTintList exists only from API 23, so on older versions the font
            // icon's own color is kept and applied directly to the loaded drawable.
            if (Build.VERSION.SdkInt < BuildVersionCodes.M && fontImageSource != null)
            { // API 21, 22
                stateEnabledColor = fontImageSource.Color;
            }

            if (imageSource is CustomFontImageSource custom)
            {
                // The custom source is rendered in white. Its visible color then comes from the
                // five-entry tint list, which runs from the most specific state set to the most
                // general, since Android uses the first entry that matches.
                imageSource = custom.ToInvariantFontImageSource(Colors.White);
                PlatformView.CompoundDrawablePadding = DpToPixels(VirtualView.ImageSpacing);
                if (Build.VERSION.SdkInt >= BuildVersionCodes.M)
                { // API 23+
                    PlatformView.CompoundDrawableTintList = new ColorStateListBuilder(5)
                    {
                        [new[] { Attr.StateFocused, Attr.StatePressed }] = custom.Android_FocusedPressedColor.ToNonNullable(),
                        [new[] { Attr.StateFocused }] = custom.FocusedColor.ToNonNullable(),
                        [new[] { -Attr.StateEnabled }] = custom.DisabledColor.ToNonNullable(),
                        [new[] { Attr.StateEnabled, Attr.StatePressed }] = custom.Android_PressedColor.ToNonNullable(),
                        [new[] { Attr.StateEnabled }] = custom.Color.ToNonNullable(),
                    };
                }
            }
            else
            {
                PlatformView.CompoundDrawablePadding = DpToPixels(VirtualView.ImageSpacing);
                if (Build.VERSION.SdkInt >= BuildVersionCodes.M)
                { // API 23+, prevent setting default MAUI implicit color for FontImageSource
                    // Clearing the tint list stops a tint left by a previous custom icon from
                    // recoloring this image.
                    PlatformView.CompoundDrawableTintList = null;
                }
            }

            // The image service result may be null, in which case null is returned and the icon
            // slot is cleared.
            var image = await imageSource.GetPlatformImageAsync(MauiContext);
            if (stateEnabledColor is not null)
            { // API 21, 22
                image?.Value.SetTint(stateEnabledColor.ToPlatform());
            }
            return image?.Value;
        }
        return null;
    }

    protected void UpdateBackgroundAndBorderColor()
    {
        HandleException(() =>
        {
            // BottomBorder draws a filled field with a line along its lower edge. FullBorder, and
            // any other value, draws a rounded outline.
            switch (VirtualView.Variant)
            {
                case CustomDatePicker.VariantEnum.BottomBorder:
                    UpdateFilledBackgroundAndBorderColor();
                    break;
                case CustomDatePicker.VariantEnum.FullBorder:
                default:
                    UpdateSecondaryBackgroundAndBorderColor();
                    break;
            }
        });
    }

    protected void UpdateSecondaryBackgroundAndBorderColor()
    {
        // Stroke and fill both take ColorStateLists, so border and background follow the focused,
        // pressed and enabled states without rebuilding the drawable.
        GradientDrawable gradientDrawable = new GradientDrawable();
        gradientDrawable.SetCornerRadius(DpToPixels((float)VirtualView.CornerRadius));
        gradientDrawable.SetStroke(DpToPixels(VirtualView.BorderWidth), BorderColorStateList);
        gradientDrawable.SetColor(BackgroundColorStateList);
        PlatformView.Background = gradientDrawable;
    }

    protected void UpdateFilledBackgroundAndBorderColor()
    {
        var backgroundDrawable = new PaintDrawable()
        {
            Shape = new RectShape()
        };
        backgroundDrawable.SetCornerRadius(DpToPixels((float)VirtualView.CornerRadius));
        // With no border to draw, the rectangle is tinted with one color resolved from the current
        // drawable state, with BackgroundColor as fallback. That color only changes when this
        // method runs again, for example on a focus change.
        if (VirtualView.IsBorderVisible == false || (VirtualView.BorderColor == Colors.Transparent))
        {
            backgroundDrawable.SetTint(BackgroundColorStateList.GetColorForState(PlatformView.GetDrawableState(), VirtualView.BackgroundColor.ToAndroid()));  // Change Background color if no border
        }
        else
        {
            backgroundDrawable.SetShaderFactory(new BottomBorderShaderFactory(VirtualView, PlatformView, BackgroundColorStateList, BorderColorStateList));
        }
        PlatformView.Background = backgroundDrawable;
    }

    /// <summary>
    /// Produces the vertical gradient that paints the BottomBorder variant: background color over
    /// the upper part of the field and border color in a band at the bottom.
    /// </summary>
    protected class BottomBorderShaderFactory : ShapeDrawable.ShaderFactory
    {
        readonly CustomDatePicker _element;
        readonly Android.Views.View _control;
        readonly ColorStateList _backgroundColors, _borderColors;

        public BottomBorderShaderFactory(CustomDatePicker element, Android.Views.View control, ColorStateList backgroundColors, ColorStateList borderColors)
        {
            _element = element;
            _control = control;
            _backgroundColors = backgroundColors;
            _borderColors = borderColors;
        }

        /// <summary>
        /// Example: Height 40 and BorderWidth 2 give a ratio of 0.95, so the stops 0, 0.95, 0.95
        /// and 1 draw background down to 95 percent and the border color in the bottom 2 units,
        /// with a hard edge. A Height of 0 gives a ratio of 1 and no visible band. Colors are read
        /// from the view's drawable state each time Resize is called.
        /// </summary>
        public override Shader Resize(int width, int height)
        {
            // Calculating gradient
            var frameBorderRatio = _element.Height == 0 ? 1f : (float)(1 - _element.BorderWidth / _element.Height);

            int[] states = _control.GetDrawableState();
            var backgroundColor = _backgroundColors.GetColorForState(states, _element.BackgroundColor.ToAndroid());
            var borderColor = _borderColors.GetColorForState(states, Colors.Transparent.ToAndroid());

            return new LinearGradient(
                0, 0,                                   // from left top
                0, (float)DpToPixels(_element.Height),  // to left bottom
                new int[] { backgroundColor, backgroundColor, borderColor, borderColor },    // at start use background color, then border color
                new float[] { 0f, frameBorderRatio, frameBorderRatio, 1f },   // transition
                Shader.TileMode.Clamp       // Drawing colors that outside the gradient by same color as at edge of drawing
                );
        }
    }

    /// <summary>
    /// A new list is built on every read, so it always reflects the control's current colors.
    /// Focused and focused-pressed both use BackgroundFocusedColor.
    /// </summary>
    protected ColorStateList BackgroundColorStateList => new ColorStateListBuilder(4)
    {
        [new[] { Attr.StateFocused, Attr.StatePressed }] = VirtualView.BackgroundFocusedColor,
        [new[] { Attr.StateFocused }] = VirtualView.BackgroundFocusedColor,
        [new[] { Attr.StateEnabled }] = VirtualView.BackgroundColor,
        [new[] { -Attr.StateEnabled }] = VirtualView.BackgroundDisabledColor,
    };

    /// <summary>
    /// The entries run from the most specific state set to the most general, because Android
    /// returns the color of the first state set that matches. Focused-and-pressed therefore wins
    /// over focused alone, and enabled is the last fallback.
    /// </summary>
    protected ColorStateList BorderColorStateList => new ColorStateListBuilder(5)
    {
        [new[] { Attr.StateFocused, Attr.StatePressed }] = VirtualView.Android_BorderFocusedPressedColor,
        [new[] { Attr.StateFocused }] = VirtualView.BorderFocusedColor,
        [new[] { -Attr.StateEnabled }] = VirtualView.BorderDisabledColor,
        [new[] { Attr.StateEnabled, Attr.StatePressed }] = VirtualView.Android_BorderPressedColor,
        [new[] { Attr.StateEnabled }] = VirtualView.BorderColor,
    };

    /// <summary>
    /// Only fills in an AutomationId when none is set, so an id given by the app is never
    /// overwritten.
    /// </summary>
    protected void UpdateAccessibility()
    {
        HandleException(() =>
        {
            if (string.IsNullOrEmpty(VirtualView.AutomationId))
            {
                VirtualView.AutomationId = VirtualView.GetAccessibilityValue();
            }
        });
    }
}
