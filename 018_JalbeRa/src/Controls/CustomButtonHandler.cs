/*
 * Maps a CustomButton's properties onto the Android MaterialButton that draws it. On connect it
 * subscribes to the current image source's PropertyChanged event and runs every Update method
 * once. After that, OnPropertyChanged sends each changed property name to the one Update method
 * that rebuilds that part of the look. Each Update re-reads the view's current values, rewrites
 * the platform state from scratch, and runs through HandleException. Pressed, disabled and enabled
 * colors go into color state lists that Android resolves while drawing, but the border width is
 * fixed when the background is built, so a change to IsPressed rebuilds the background.
 */
using Google.Android.Material.Button;
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using Microsoft.Maui.Controls.Platform;
using Microsoft.Maui.Handlers;
using JalbeRa.Enums;
using JalbeRa.Extensions;
using JalbeRa.Helpers;

namespace JalbeRa.Controls;

public class CustomButtonHandler : ButtonHandler
{
    /// <summary>
    /// Re-typed view obtained with "as", so it is null when the bound view is not a CustomButton.
    /// </summary>
    protected CustomButton VirtualView => base.VirtualView as CustomButton;

    protected void HandleException(Action action) => HandlerHelper.HandleException<CustomButtonHandler>(this, action);

    private Android.Graphics.Rect _drawableBounds = new Android.Graphics.Rect();
    /// <summary>
    /// The image source whose PropertyChanged event is currently hooked, kept so the old source can
    /// be detached when ImageSource is replaced.
    /// </summary>
    private ImageSource _subscribedImageSource;

    protected override void ConnectHandler(MaterialButton platformView)
    {
        base.ConnectHandler(platformView);

        // Records and subscribes to the image source before the updates run, so later changes
        // inside the source also re-tint the icon.
        _subscribedImageSource = VirtualView.ImageSource;
        if (VirtualView.ImageSource != null)
        {
            VirtualView.ImageSource.PropertyChanged += OnImageSourcePropertyChanged;
        }

        // Set types
        UpdateHasMinimalPadding(); // First always update HasMinimalPadding
        UpdateBackground();
        UpdateShadowColor();
        UpdateTextUnderlined();

        // Update text
        UpdateTextColor();
        UpdatePadding();
        UpdateTextGradient();
        UpdateTextShadowColor();
        UpdateIconColorAndPosition();
        UpdateContentAlignment();
        UpdateAccessibility();
    }

    protected override void DisconnectHandler(MaterialButton platformView)
    {
        base.DisconnectHandler(platformView);

        if (VirtualView.ImageSource != null)
        {
            VirtualView.ImageSource.PropertyChanged -= OnImageSourcePropertyChanged;
        }
    }

    /// <summary>
    /// Routes a changed property name to the Update method for that part of the button. Names not
    /// listed here are ignored, and so is the default null.
    /// </summary>
    public void OnPropertyChanged(string propertyName = null)
    {
        switch (propertyName)
        {
            // Image source
            case nameof(CustomButton.ImageSource):
                // Detaches from the previously recorded source, not the current one, because by
                // now VirtualView.ImageSource already holds the new value.
                if (_subscribedImageSource != null)
                {
                    _subscribedImageSource.PropertyChanged -= OnImageSourcePropertyChanged;
                }
                _subscribedImageSource = VirtualView.ImageSource;
                if (VirtualView.ImageSource != null)
                {
                    VirtualView.ImageSource.PropertyChanged += OnImageSourcePropertyChanged;
                }
                UpdateIconColorAndPosition();
                break;
            // Update padding
            case nameof(CustomButton.Padding):
                UpdatePadding();
                break;
            // Update background and corners
            case nameof(CustomButton.BackgroundColor):
            case nameof(CustomButton.BackgroundDisabledColor):
            case nameof(CustomButton.BackgroundPressedColor):

            case nameof(CustomButton.BorderColor):
            case nameof(CustomButton.BorderDisabledColor):
            case nameof(CustomButton.BorderPressedColor):

            case nameof(CustomButton.BorderWidth):
            case nameof(CustomButton.BorderPressedWidth):
            case nameof(CustomButton.BorderDisabledWidth):

            case nameof(CustomButton.ContentLayout):
            case nameof(CustomButton.CornerRadius):
            case nameof(CustomButton.Android_HighlightColor):
            case nameof(CustomButton.RoundedCorners):
            // IsPressed rebuilds the background because the border width is chosen from the
            // pressed state only while the drawable is being built.
            case nameof(CustomButton.IsPressed):
                UpdateBackground();
                break;
            // Update shadow
            case nameof(CustomButton.ShadowColor):
                UpdateShadowColor();
                break;
            // Update underlined text
            case nameof(CustomButton.TextUnderlined):
                UpdateTextUnderlined();
                break;
            // Update text color
            case nameof(CustomButton.TextColor):
            case nameof(CustomButton.TextDisabledColor):
            case nameof(CustomButton.TextPressedColor):
                UpdateTextColor();
                break;
            // Update text gradient
            case nameof(CustomButton.Text):
            case nameof(CustomButton.TextGradientEndColor):
            case nameof(CustomButton.TextGradientOrientation):
            case nameof(CustomButton.TextGradientStartColor):
            case nameof(CustomButton.TextHasGradient):
                UpdateTextGradient();
                break;
            // Update text shadow
            case nameof(CustomButton.TextHasShadow):
            case nameof(CustomButton.TextShadowColor):
                UpdateTextShadowColor();
                break;
            // Update has minimal padding
            case nameof(CustomButton.Android_HasMinimalPadding):
                UpdateHasMinimalPadding();
                break;
            case nameof(CustomButton.HorizontalContentAlignment):
            case nameof(CustomButton.VerticalContentAlignment):
                UpdateContentAlignment();
                break;
            case nameof(CustomButton.AutomationId):
            case nameof(CustomButton.StyleId):
                UpdateAccessibility();
                break;
        }
    }

    protected void OnImageSourcePropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
    {
        UpdateIconColorAndPosition();
    }

    /// <summary>
    /// Converts each of the four padding sides with HandlerHelper.DpToPixels before passing them to
    /// SetPadding, which takes pixel values.
    /// </summary>
    protected void UpdatePadding() => HandleException(() =>
    {
        // Calculate padding
        PlatformView.SetPadding(
            HandlerHelper.DpToPixels(VirtualView.Padding.Left),
            HandlerHelper.DpToPixels(VirtualView.Padding.Top),
            HandlerHelper.DpToPixels(VirtualView.Padding.Right),
            HandlerHelper.DpToPixels(VirtualView.Padding.Bottom));
    });

    /// <summary>
    /// Builds a fresh GradientDrawable holding the corner radius, the state-based stroke color and
    /// the state-based fill. If a highlight color is set, it wraps that drawable in a
    /// RippleDrawable.
    /// </summary>
    protected void UpdateBackground() => HandleException(() =>
    {
        // Calculate rounded corners
        var cornerRadiusFinal = VirtualView.RoundedCorners ? 9999 : VirtualView.CornerRadius;
        var normalBackgroundDrawable = new Android.Graphics.Drawables.GradientDrawable();
        normalBackgroundDrawable.SetCornerRadius(HandlerHelper.DpToPixels(cornerRadiusFinal));

        // Calculate border
        double borderWidth = 0;
        // Only one width applies per build. Enabled and not pressed uses BorderWidth, enabled and
        // pressed uses BorderPressedWidth, and any disabled button uses BorderDisabledWidth, even
        // while pressed.
        if (VirtualView.IsEnabled && !VirtualView.IsPressed)
        {
            borderWidth = VirtualView.BorderWidth;
        }
        else if (VirtualView.IsEnabled && VirtualView.IsPressed)
        {
            borderWidth = VirtualView.BorderPressedWidth;
        }
        else
        {
            borderWidth = VirtualView.BorderDisabledWidth;
        }
        normalBackgroundDrawable.SetStroke(HandlerHelper.DpToPixels(borderWidth), new ColorStateListBuilder(3)
        {
            [StateSet.Pressed] = VirtualView.BorderPressedColor.ToNonNullable(),
            [StateSet.Disabled] = VirtualView.BorderDisabledColor.ToNonNullable(),
            [StateSet.Enabled] = VirtualView.BorderColor.ToNonNullable(),
        });

        // Calculate background color
        normalBackgroundDrawable.SetColor(new ColorStateListBuilder(3)
        {
            [StateSet.Pressed] = VirtualView.BackgroundPressedColor.ToNonNullable(),
            [StateSet.Disabled] = VirtualView.BackgroundDisabledColor.ToNonNullable(),
            [StateSet.Enabled] = VirtualView.BackgroundColor.ToNonNullable(),
        });

        // Check if it has highlight color
        if (VirtualView.Android_HighlightColor != null && VirtualView.Android_HighlightColor != Colors.Transparent)
        {
            // Calculate mask
            Android.Graphics.Drawables.GradientDrawable maskDrawable = new Android.Graphics.Drawables.GradientDrawable();
            // The mask has the same corner radius and stroke width as the background, so the
            // ripple stays inside the button's shape. RippleDrawable uses only the mask's alpha,
            // which is why the fill is plain white and the stroke is transparent.
            maskDrawable.SetCornerRadius(HandlerHelper.DpToPixels(cornerRadiusFinal));
            maskDrawable.SetStroke(HandlerHelper.DpToPixels(borderWidth), Colors.Transparent.ToAndroid());
            maskDrawable.SetColor(Colors.White.ToAndroid());

            // The ripple color list has only an enabled entry.
            var colors = new ColorStateListBuilder(1)
            {
                [StateSet.Enabled] = VirtualView.Android_HighlightColor ?? Colors.White,
            };

            // Calculate state
            Android.Content.Res.ColorStateList highlightColorState = colors;

            // Setup highlight highlight effect from all parts
            var highlightDrawable = new Android.Graphics.Drawables.RippleDrawable(highlightColorState, normalBackgroundDrawable, maskDrawable);

            PlatformView.SetBackground(highlightDrawable);
        }
        else
        {
            PlatformView.SetBackground(normalBackgroundDrawable);
        }
    });

    /// <summary>
    /// Sets only the icon tint, and only on API 23 or higher. On older versions the icon keeps
    /// whatever tint it already has.
    /// </summary>
    protected void UpdateIconColorAndPosition() => HandleException(() =>
    {
        // Set image color
        if (Android.OS.Build.VERSION.SdkInt >= Android.OS.BuildVersionCodes.M /* 23 */)
        {
            // A CustomFontImageSource supplies pressed, disabled and normal tints. Any other image
            // source has its tint list cleared, so it is drawn with its own colors.
            if (VirtualView.ImageSource is CustomFontImageSource csource)
            {
                PlatformView.SupportCompoundDrawablesTintList = new ColorStateListBuilder(3)
                {
                    [StateSet.Pressed] = csource.Android_PressedColor.ToNonNullable(),
                    [StateSet.Disabled] = csource.DisabledColor.ToNonNullable(),
                    [StateSet.Enabled] = csource.Color.ToNonNullable(),
                };
            }
            else
            {
                PlatformView.SupportCompoundDrawablesTintList = null;
            }
        }
    });

    /// <summary>
    /// Shadow colors can only be set on API 28 or higher. The ambient and spot shadows both get the
    /// same ShadowColor.
    /// </summary>
    protected void UpdateShadowColor() => HandleException(() =>
    {
        if (Android.OS.Build.VERSION.SdkInt >= Android.OS.BuildVersionCodes.P /* 28 */)
        {
            PlatformView.SetOutlineAmbientShadowColor(VirtualView.ShadowColor.ToNonNullable().ToAndroid());
            PlatformView.SetOutlineSpotShadowColor(VirtualView.ShadowColor.ToNonNullable().ToAndroid());
        }
    });

    protected void UpdateTextUnderlined() => HandleException(() =>
    {
        // Underline text label
        if (VirtualView.TextUnderlined)
        {
            // Sets or clears only the underline bit, so other paint flags already on the TextView
            // are kept.
            PlatformView.PaintFlags |= Android.Graphics.PaintFlags.UnderlineText;
        }
        else
        {
            PlatformView.PaintFlags &= ~Android.Graphics.PaintFlags.UnderlineText;
        }
    });

    protected void UpdateTextColor() => HandleException(() =>
    {
        // Set title color
        PlatformView.SetTextColor(new ColorStateListBuilder(3)
        {
            [StateSet.Pressed] = VirtualView.TextPressedColor.ToNonNullable(),
            [StateSet.Disabled] = VirtualView.TextDisabledColor.ToNonNullable(),
            [StateSet.Enabled] = VirtualView.TextColor.ToNonNullable()
        });
    });

    /// <summary>
    /// Sets a LinearGradient shader on the text paint, or removes it when TextHasGradient is false.
    /// If the orientation is neither Horizontal nor Vertical, any earlier shader stays in place.
    /// </summary>
    protected void UpdateTextGradient() => HandleException(() =>
    {
        if (VirtualView.TextHasGradient)
        {
            // Get the width of the measured text
            if (VirtualView.TextGradientOrientation == TextGradientOrientationEnum.Horizontal)
            {
                // Runs from (0,0) to (text width, line height), so it spans the whole measured
                // text. Mirror tiling reflects the colors back beyond either end instead of
                // clamping them.
                PlatformView.Paint.SetShader(new Android.Graphics.LinearGradient(0, 0, PlatformView.Paint.MeasureText(VirtualView.Text), PlatformView.LineHeight,
                    VirtualView.TextGradientStartColor.ToNonNullable().ToAndroid(), VirtualView.TextGradientEndColor.ToNonNullable().ToAndroid(), Android.Graphics.Shader.TileMode.Mirror));
            }
            else if (VirtualView.TextGradientOrientation == TextGradientOrientationEnum.Vertical)
            {
                // Spans one line height from top to bottom. Mirror tiling makes further lines
                // repeat it in alternating direction.
                PlatformView.Paint.SetShader(new Android.Graphics.LinearGradient(0, 0, 0, PlatformView.LineHeight,
                     VirtualView.TextGradientStartColor.ToNonNullable().ToAndroid(), VirtualView.TextGradientEndColor.ToNonNullable().ToAndroid(), Android.Graphics.Shader.TileMode.Mirror));
            }
        }
        else
        {
            PlatformView.Paint.SetShader(null);
        }
    });

    protected void UpdateTextShadowColor() => HandleException(() =>
    {
        // Apply shadow to the TextView
        if (VirtualView.TextHasShadow)
        {
            // Uses a fixed look: a 4-pixel blur, no horizontal offset and a 2-pixel downward
            // offset, all in pixels.
            PlatformView.SetShadowLayer(
                radius: 4f, // Blur radius
                dx: 0f,     // Horizontal shadow offset
                dy: 2f,     // Vertical shadow offset
                color: VirtualView.TextShadowColor.ToNonNullable().ToAndroid()
            );
        }
        else
        {
            // Remove shadow if TextHasShadow is false
            PlatformView.SetShadowLayer(0f, 0f, 0f, Colors.Transparent.ToAndroid());
        }
    });

    /// <summary>
    /// When Android_HasMinimalPadding is false, it zeroes both the TextView minimums (SetMinHeight,
    /// SetMinWidth) and the View minimums (SetMinimumHeight, SetMinimumWidth), because each pair
    /// limits the size on its own. When true, this method changes nothing.
    /// </summary>
    protected void UpdateHasMinimalPadding() => HandleException(() =>
    {
        // Remove default padding
        if (!VirtualView.Android_HasMinimalPadding)
        {
            PlatformView.SetMinHeight(0);
            PlatformView.SetMinWidth(0);
            PlatformView.SetMinimumHeight(0);
            PlatformView.SetMinimumWidth(0);
        }
    });

    protected void UpdateContentAlignment() => HandleException(() =>
    {
        // Set content alignment
        PlatformView.Gravity = VirtualView.VerticalContentAlignment.ToDroidVerticalGravity() | VirtualView.HorizontalContentAlignment.ToDroidHorizontalGravity();
    });

    protected void UpdateAccessibility() => HandleException(() =>
    {
        // Fills AutomationId only when it is null or empty. Once a non-empty value is stored,
        // later calls leave it as it is.
        if (string.IsNullOrEmpty(VirtualView.AutomationId))
        {
            VirtualView.AutomationId = VirtualView.GetAccessibilityValue();
        }
    });
}
