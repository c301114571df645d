/*
 * Styles the Android picker behind a CustomPicker and keeps that styling in step with the view's
 * properties. When connected, it makes the native view non-focusable and centers it vertically. It
 * then applies state-based hint and text colors, horizontal padding, a background and border
 * drawable, start and end compound-drawable icons, and an automation id. OnPropertyChanged sends
 * each property name to the update that depends on it. The two image sources are subscribed so
 * that changes inside them also reload the icons. Variant chooses the background: a stroked
 * GradientDrawable for a full border, or a PaintDrawable whose shader paints a bottom band in the
 * border color.
 */
using System;
using System.Threading.Tasks;
using Android.Content.Res;
using Android.Graphics;
using Android.Graphics.Drawables;
using Android.Graphics.Drawables.Shapes;
using Android.Views;
using Android.Widget;
using Microsoft.Maui;
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using Microsoft.Maui.Handlers;
using Microsoft.Maui.Platform;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using System.ComponentModel;

namespace JalbeRa.Controls
{
    public class CustomPickerHandler : PickerHandler
    {
        /// <summary>
        /// The Update methods run their platform calls through these wrappers, so one helper
        /// decides what happens when a call throws.
        /// </summary>
        protected void HandleException(Action action) => JalbeRa.Helpers.HandlerHelper.HandleException<ViewHandler>(this, action);
        protected Task HandleExceptionAsync(Func<Task> asyncAction) => JalbeRa.Helpers.HandlerHelper.HandleExceptionAsync<ViewHandler>(this, asyncAction);

        /// <summary>
        /// Yields null when the attached view is not a CustomPicker, because of the 'as' cast.
        /// </summary>
        protected CustomPicker VirtualView => base.VirtualView as CustomPicker;

        /// <summary>
        /// Holds the source objects that currently carry a subscription, so the handler can detach
        /// from exactly those objects after the picker's sources are replaced.
        /// </summary>
        private Microsoft.Maui.Controls.ImageSource _subscribedImageSource;
        private Microsoft.Maui.Controls.ImageSource _subscribedLeftImageSource;

        /// <summary>
        /// Detaches from the previously stored sources before storing and attaching to the current
        /// ones. Each call therefore adds at most one subscription per stored field, on connect and
        /// after every change of a source.
        /// </summary>
        private void SubscribeImageSources()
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
        /// Because this method is async void, its caller continues once the icon load first awaits.
        /// The base call comes first so that PlatformView exists before any update touches it.
        /// </summary>
        protected override async void ConnectHandler(MauiPicker platformView)
        {
            base.ConnectHandler(platformView);

            SubscribeImageSources();

            UpdateFocusable();
            UpdateGravity();
            UpdatePlaceholderColor();
            UpdateTextColor();
            UpdatePadding();
            UpdateBackgroundAndBorderColor();
            // UpdateAccessibility runs only after both icons have finished loading.
            await UpdateIconAsync();
            UpdateAccessibility();
        }

        /// <summary>
        /// Detaches from the sources the picker holds now. These match the stored fields whenever
        /// each source change has passed through SubscribeImageSources.
        /// </summary>
        protected override void DisconnectHandler(MauiPicker platformView)
        {
            base.DisconnectHandler(platformView);

            if (VirtualView.ImageSource != null)
                VirtualView.ImageSource.PropertyChanged -= OnImageSourcePropertyChanged;

            if (VirtualView.LeftImageSource != null)
                VirtualView.LeftImageSource.PropertyChanged -= OnImageSourcePropertyChanged;
        }

        /// <summary>
        /// A null name or a name that matches no case does nothing. The icon case awaits, so the
        /// caller regains control before the new icons are applied.
        /// </summary>
        public async void OnPropertyChanged(string propertyName = null)
        {
            switch (propertyName)
            {
                case nameof(CustomPicker.TitleColor):
                case nameof(CustomPicker.TitleDisabledColor):
                    UpdatePlaceholderColor();
                    break;

                case nameof(CustomPicker.TextColor):
                case nameof(CustomPicker.TextDisabledColor):
                    UpdateTextColor();
                    break;

                // ImageSpacing is listed here because GetBitmapDrawable reapplies
                // CompoundDrawablePadding on each icon refresh.
                case nameof(CustomPicker.ImageSpacing):
                case nameof(CustomPicker.ImageSource):
                case nameof(CustomPicker.LeftImageSource):
                    // Resubscribes before reloading, so that later internal changes of a newly
                    // assigned source also trigger a refresh.
                    SubscribeImageSources();
                    await UpdateIconAsync();
                    break;

                case nameof(CustomPicker.PaddingLeft):
                case nameof(CustomPicker.PaddingRight):
                    UpdatePadding();
                    break;

                case nameof(CustomPicker.Android_BorderFocusedPressedColor):
                case nameof(CustomPicker.Android_BorderPressedColor):
                case nameof(CustomPicker.BackgroundColor):
                case nameof(CustomPicker.BackgroundDisabledColor):
                case nameof(CustomPicker.BackgroundFocusedColor):
                case nameof(CustomPicker.BorderColor):
                case nameof(CustomPicker.BorderDisabledColor):
                case nameof(CustomPicker.BorderFocusedColor):
                case nameof(CustomPicker.BorderWidth):
                case nameof(CustomPicker.CornerRadius):
                case nameof(CustomPicker.IsBorderVisible):
                // Focus and Height rebuild the drawable. The bottom-border gradient uses Height to
                // place its color stop, and the filled variant without a border reads the state
                // color only once, when the drawable is built.
                case nameof(CustomPicker.IsFocused):
                case nameof(CustomPicker.Height):
                case nameof(CustomPicker.Variant):
                    UpdateBackgroundAndBorderColor();
                    break;

                case nameof(CustomPicker.AutomationId):
                case nameof(CustomPicker.StyleId):
                    UpdateAccessibility();
                    break;
            }
        }

        protected async void OnBorderVisibleChanged(object sender, PropertyChangedEventArgs e)
        {
            await UpdateIconAsync();
        }

        /// <summary>
        /// Any property change on either subscribed source reloads both icons, not only the one
        /// that changed.
        /// </summary>
        protected async void OnImageSourcePropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            await UpdateIconAsync();
        }

        protected void UpdateFocusable()
        {
            HandleException(() =>
            {
                // The native view never takes focus itself.
                PlatformView.Focusable = false;
            });
        }

        protected void UpdateGravity()
        {
            HandleException(() =>
            {
                PlatformView.Gravity = GravityFlags.CenterVertical;
            });
        }

        protected void UpdatePlaceholderColor()
        {
            HandleException(() =>
            {
                // Android uses the first entry whose states match. An enabled view gets TitleColor
                // and a disabled view gets TitleDisabledColor.
                PlatformView.SetHintTextColor((ColorStateList)new ColorStateListBuilder(2)
                {
                    [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.TitleColor.ToNonNullable(),
                    [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.TitleDisabledColor.ToNonNullable(),
                });
            });
        }

        protected void UpdateTextColor()
        {
            HandleException(() =>
            {
                PlatformView.SetTextColor((ColorStateList)new ColorStateListBuilder(2)
                {
                    [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.TextColor.ToNonNullable(),
                    [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.TextDisabledColor.ToNonNullable(),
                });
            });
        }

        protected void UpdatePadding()
        {
            HandleException(() =>
            {
                // Only horizontal padding is set, converted from dp to pixels. Vertical padding is
                // zeroed, and the text is centered vertically by the gravity set on connect.
                PlatformView.SetPadding(
                    HandlerHelper.DpToPixels(VirtualView.PaddingLeft), 0,
                    HandlerHelper.DpToPixels(VirtualView.PaddingRight), 0);
            });
        }

        protected async Task UpdateIconAsync()
        {
            await HandleExceptionAsync(async () =>
            {
                // ImageSource becomes the end icon and LeftImageSource the start icon. A null
                // drawable leaves that side empty. Relative placement mirrors the icons in
                // right-to-left layouts.
                Drawable icon = await GetBitmapDrawable(VirtualView.ImageSource);
                Drawable leftIcon = await GetBitmapDrawable(VirtualView.LeftImageSource);

                // The intrinsic-bounds variant sizes each drawable from its own dimensions.
                PlatformView.SetCompoundDrawablesRelativeWithIntrinsicBounds(leftIcon, null, icon, null);
            });
        }

        /// <summary>
        /// Returns null for a null source or an empty FontImageSource. Otherwise it loads the
        /// platform drawable and configures view-wide padding and tint. These settings are shared
        /// by both icons, so the left icon's call, which comes second, decides them.
        /// </summary>
        protected async Task<Drawable> GetBitmapDrawable(Microsoft.Maui.Controls.ImageSource source)
        {
            if (source is Microsoft.Maui.Controls.ImageSource imageSource)
            {
                if (imageSource is Microsoft.Maui.Controls.FontImageSource fontImage && fontImage.IsEmpty)
                    return null;

                Microsoft.Maui.Graphics.Color stateEnabledColor = null;
                // CompoundDrawableTintList is unavailable below API 23. In that case the font
                // color is captured here and applied straight onto the loaded drawable.
                if ((int)Android.OS.Build.VERSION.SdkInt < 23 && imageSource is Microsoft.Maui.Controls.FontImageSource fontImageSource)
                {
                    stateEnabledColor = fontImageSource.Color;
                }

                if (imageSource is CustomFontImageSource custom)
                {
                    // The glyph is rendered in white, so the state tint list below supplies the
                    // color that is actually seen.
                    imageSource = custom.ToInvariantFontImageSource(Microsoft.Maui.Graphics.Colors.White);
                    PlatformView.CompoundDrawablePadding = HandlerHelper.DpToPixels(VirtualView.ImageSpacing);

                    if ((int)Android.OS.Build.VERSION.SdkInt >= 23)
                    {
                        // Entry order matters because the first match wins. For example, an
                        // enabled view that is pressed but not focused skips both focused entries
                        // and the disabled entry, then matches Android_PressedColor before the
                        // plain enabled fallback.
                        PlatformView.CompoundDrawableTintList = (ColorStateList)new ColorStateListBuilder(5)
                        {
                            [new[] { Android.Resource.Attribute.StateFocused, Android.Resource.Attribute.StatePressed }] = custom.Android_FocusedPressedColor.ToNonNullable(),
                            [new[] { Android.Resource.Attribute.StateFocused }] = custom.FocusedColor.ToNonNullable(),
                            [new[] { -Android.Resource.Attribute.StateEnabled }] = custom.DisabledColor.ToNonNullable(),
                            [new[] { Android.Resource.Attribute.StateEnabled, Android.Resource.Attribute.StatePressed }] = custom.Android_PressedColor.ToNonNullable(),
                            [new[] { Android.Resource.Attribute.StateEnabled }] = custom.Color.ToNonNullable(),
                        };
                    }
                }
                else
                {
                    PlatformView.CompoundDrawablePadding = HandlerHelper.DpToPixels(VirtualView.ImageSpacing);

                    if ((int)Android.OS.Build.VERSION.SdkInt >= 23)
                    {
                        // Clears any tint left by an earlier CustomFontImageSource, so that a
                        // plain image keeps its own colors.
                        PlatformView.CompoundDrawableTintList = null;
                    }
                }

                // A null result or a missing Value makes this method return null, which leaves
                // that icon slot empty.
                var image = await imageSource.GetPlatformImageAsync(MauiContext);
                if (stateEnabledColor != null) // support for FontImageSource.Color under Android API 23
                    image?.Value.SetTint(stateEnabledColor.ToPlatform());
                return image?.Value;
            }

            return null;
        }

        protected void UpdateBackgroundAndBorderColor()
        {
            HandleException(() =>
            {
                // BottomBorder uses the filled style. FullBorder and any other value use the
                // stroked style.
                switch (VirtualView.Variant)
                {
                    case CustomPicker.VariantEnum.BottomBorder:
                        UpdateFilledBackgroundAndBorderColor();
                        break;
                    case CustomPicker.VariantEnum.FullBorder:
                    default:
                        UpdateSecondaryBackgroundAndBorderColor();
                        break;
                }
            });
        }


        /// <summary>
        /// Passes color state lists to both the stroke and the fill, so the drawable changes colors
        /// by itself as the view's enabled, focused or pressed state changes.
        /// </summary>
        protected void UpdateSecondaryBackgroundAndBorderColor()
        {
            var backgroundDrawable = new GradientDrawable();

            backgroundDrawable.SetCornerRadius(HandlerHelper.DpToPixels((float)VirtualView.CornerRadius));
            backgroundDrawable.SetStroke(HandlerHelper.DpToPixels(VirtualView.BorderWidth), BorderColorStateList);
            backgroundDrawable.SetColor(BackgroundColorStateList);

            PlatformView.Background = backgroundDrawable;
        }

        protected void UpdateFilledBackgroundAndBorderColor()
        {
            // A rectangle shape is needed because the bottom-border shader factory applies only to
            // shape-based drawables.
            var backgroundDrawable = new PaintDrawable() { Shape = new RectShape() };

            backgroundDrawable.SetCornerRadius(HandlerHelper.DpToPixels((float)VirtualView.CornerRadius));

            // The bottom band is drawn only when the border is visible and its color is not
            // transparent. Otherwise the background gets a single tint, chosen once for the view's
            // current drawable state.
            if (VirtualView.IsBorderVisible && VirtualView.BorderColor != Microsoft.Maui.Graphics.Colors.Transparent)
            {
                backgroundDrawable.SetShaderFactory(new BottomBorderShaderFactory(VirtualView, PlatformView, BackgroundColorStateList, BorderColorStateList));
            }
            else
            {
                backgroundDrawable.SetTint(BackgroundColorStateList.GetColorForState(PlatformView.GetDrawableState(), VirtualView.BackgroundColor.ToAndroid()));
            }

            PlatformView.Background = backgroundDrawable;
        }

        /// <summary>
        /// Builds a new list on every read. Focused views, pressed or not, get
        /// BackgroundFocusedColor. This includes a disabled view that reports focus, because the
        /// focused entries come before the disabled one.
        /// </summary>
        protected ColorStateList BackgroundColorStateList =>
            (ColorStateList)new ColorStateListBuilder(4)
            {
                [new[] { Android.Resource.Attribute.StateFocused, Android.Resource.Attribute.StatePressed }] = VirtualView.BackgroundFocusedColor,
                [new[] { Android.Resource.Attribute.StateFocused }] = VirtualView.BackgroundFocusedColor,
                [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.BackgroundColor,
                [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.BackgroundDisabledColor,
            };

        /// <summary>
        /// Uses the same priority order as the icon tint list: focused-and-pressed, focused,
        /// disabled, enabled-and-pressed, then enabled.
        /// </summary>
        protected ColorStateList BorderColorStateList =>
            (ColorStateList)new ColorStateListBuilder(5)
            {
                [new[] { Android.Resource.Attribute.StateFocused, Android.Resource.Attribute.StatePressed }] = VirtualView.Android_BorderFocusedPressedColor,
                [new[] { Android.Resource.Attribute.StateFocused }] = VirtualView.BorderFocusedColor,
                [new[] { -Android.Resource.Attribute.StateEnabled }] = VirtualView.BorderDisabledColor,
                [new[] { Android.Resource.Attribute.StateEnabled, Android.Resource.Attribute.StatePressed }] = VirtualView.Android_BorderPressedColor,
                [new[] { Android.Resource.Attribute.StateEnabled }] = VirtualView.BorderColor,
            };

        /// <summary>
        /// ShapeDrawable calls Resize when its bounds change. The factory returns a vertical
        /// gradient with a hard color step, using the view's state at that moment.
        /// </summary>
        protected class BottomBorderShaderFactory : ShapeDrawable.ShaderFactory
        {
            readonly CustomPicker _element;
            readonly Android.Views.View _control;
            readonly ColorStateList _backgroundColors;
            readonly ColorStateList _borderColors;

            public BottomBorderShaderFactory(CustomPicker element, Android.Views.View control, ColorStateList backgroundColors, ColorStateList borderColors)
            {
                _element = element;
                _control = control;
                _backgroundColors = backgroundColors;
                _borderColors = borderColors;
            }

            public override Shader Resize(int width, int height)
            {
                // With Height 40 and BorderWidth 2, offset = 1 - 2/40 = 0.95, so the top 95% is
                // background and the bottom 2 dp is border. With Height 0, the offset is 1, which
                // avoids dividing by zero and removes the band.
                var offset = _element.Height == 0 ? 1 : (float)(1 - _element.BorderWidth / _element.Height);
                var states = _control.GetDrawableState();
                var backgroundColorInt = _backgroundColors.GetColorForState(states, _element.BackgroundColor.ToAndroid());
                // If no state matches, the border falls back to transparent and the background
                // falls back to BackgroundColor.
                var borderColorInt = _borderColors.GetColorForState(states, Microsoft.Maui.Graphics.Colors.Transparent.ToAndroid());

                // The gradient spans the element's Height in pixels rather than the width and
                // height passed in, and Clamp extends the end colors beyond it. The repeated
                // colors at the same offset produce a sharp edge instead of a blend.
                return new LinearGradient(
                    0,
                    0,
                    0,
                    HandlerHelper.DpToPixels(_element.Height),
                    new int[] { backgroundColorInt, backgroundColorInt, borderColorInt, borderColorInt },
                    new float[] { 0.0f, offset, offset, 1 },
                    Shader.TileMode.Clamp);
            }
        }

        /// <summary>
        /// Fills AutomationId only when it is empty. If that assignment is routed back through
        /// OnPropertyChanged, the id is no longer empty, so no further assignment happens.
        /// </summary>
        protected void UpdateAccessibility()
        {
            HandleException(() =>
            {
                if (String.IsNullOrEmpty(VirtualView.AutomationId))
                    VirtualView.AutomationId = VirtualView.GetAccessibilityValue();
            });
        }
    }
}
