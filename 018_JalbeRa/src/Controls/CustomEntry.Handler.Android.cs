/*
 * Android handler for a custom entry control, built on the MAUI EntryHandler. On connect it
 * subscribes to text changes and to the image sources, then applies gravity, padding, placeholder
 * and text colors, a background and border drawable chosen by Variant, the compound icons, and an
 * automation id. OnPropertyChanged later reapplies only the part tied to the changed property.
 * Most colors are passed to Android as ColorStateLists keyed on enabled, focused and pressed
 * states, so the platform view switches colors itself as its state changes. Disconnect removes the
 * text and image handlers that connect added.
 */
using Android.Content.Res;
using Android.Graphics;
using Android.Graphics.Drawables;
using Android.Graphics.Drawables.Shapes;
using Android.OS;
using Android.Runtime;
using Android.Text;
using Android.Views;
using Android.Widget;
using AndroidX.AppCompat.Widget;
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using Microsoft.Maui.Graphics;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using System.ComponentModel;
using Application = global::Android.App.Application;
using Color = Microsoft.Maui.Graphics.Color;
using Font = Microsoft.Maui.Font;
using View = Android.Views.View;
using TextChangedEventArgs = Android.Text.TextChangedEventArgs;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Handlers;
using Microsoft.Maui.Platform;
using Microsoft.Maui.Controls.Xaml;

namespace JalbeRa.Controls
{
    public class CustomEntryHandler : EntryHandler
    {
        /// <summary>
        /// Routes a synchronous update through HandlerHelper, using this handler, so every update
        /// method shares one wrapper.
        /// </summary>
        protected void HandleException(Action action)
        {
            HandlerHelper.HandleException<ViewHandler>(this, action);
        }

        protected Task HandleExceptionAsync(Func<Task> asyncAction)
        {
            return HandlerHelper.HandleExceptionAsync<ViewHandler>(this, asyncAction);
        }

        /// <summary>
        /// Hides the base property with an `as` cast. It yields null when the virtual view is not a
        /// CustomEntry, and the members below use it without a null check.
        /// </summary>
        protected CustomEntry VirtualView => base.VirtualView as CustomEntry;

        /// <summary>
        /// Builds the bottom-border look with a vertical gradient that has hard stops. Background
        /// color fills the upper part and border color fills a strip at the bottom. ShapeDrawable
        /// calls Resize whenever its bounds change.
        /// </summary>
        protected class BottomBorderShaderFactory : ShapeDrawable.ShaderFactory
        {
            private readonly CustomEntry _virtualView;
            private readonly View _control;
            private readonly ColorStateList _backgroundColors;
            private readonly ColorStateList _borderColors;

            public BottomBorderShaderFactory(CustomEntry virtualView, View control, ColorStateList backgroundColors, ColorStateList borderColors)
            {
                _virtualView = virtualView;
                _control = control;
                _backgroundColors = backgroundColors;
                _borderColors = borderColors;
            }

            /// <summary>
            /// The stop position is the fraction of the height above the border. For Height 40 and
            /// BorderWidth 2, the result is 1 - 2/40 = 0.95, so the stops [0, .95, .95, 1] give 95%
            /// background and a 5% border strip. A Height of 0 yields 1, which avoids a division by
            /// zero and draws no strip.
            /// </summary>
            public override Shader Resize(int width, int height)
            {
                var lastPercent = _virtualView.Height == 0 ? 1f : (float)(1 - _virtualView.BorderWidth / _virtualView.Height);
                // Colors are resolved for the control's state at the time of the resize. They stay
                // fixed until the next resize.
                var currentState = _control.GetDrawableState();
                var backgroundColor = _backgroundColors.GetColorForState(currentState, _virtualView.BackgroundColor.ToNonNullable().ToPlatform());
                // If no border state matches, the strip is transparent. The background instead
                // falls back to BackgroundColor.
                var borderColor = _borderColors.GetColorForState(currentState, Colors.Transparent.ToPlatform());

                // The gradient spans Height converted from dp to pixels, rather than the height
                // argument passed in.
                return new LinearGradient(0f, 0f, 0f, _virtualView.Height.DpToPixels(), new[] { backgroundColor, backgroundColor, borderColor, borderColor }, new[] { 0f, lastPercent, lastPercent, 1f }, Shader.TileMode.Clamp);
            }
        }

        public CustomEntryHandler()
        {
        }

        /// <summary>
        /// `async void`: the base call must run first so that PlatformView is set.
        /// UpdateAccessibility runs only after the icons have finished loading.
        /// </summary>
        protected override async void ConnectHandler(AppCompatEditText platformView)
        {
            base.ConnectHandler(platformView);

            PlatformView.TextChanged += PlatformViewOnTextChanged;

            if (VirtualView.ImageSource != null)
                VirtualView.ImageSource.PropertyChanged += OnImageSourcePropertyChanged;

            if (VirtualView.LeftImageSource != null)
                VirtualView.LeftImageSource.PropertyChanged += OnImageSourcePropertyChanged;

            // Applies every visual property once, because OnPropertyChanged only handles later
            // changes.
            UpdateGravity();
            UpdatePadding();
            UpdatePlaceholderColor();
            UpdateTextColor();
            UpdateBackgroundAndBorderColor();

            await UpdateIconAsync();
            UpdateAccessibility();
        }

        protected override void DisconnectHandler(AppCompatEditText platformView)
        {
            base.DisconnectHandler(platformView);

            // Unsubscribes the same handlers connect added. This stops the platform view and the
            // image sources from keeping this handler alive.
            PlatformView.TextChanged -= PlatformViewOnTextChanged;

            if (VirtualView.ImageSource != null)
                VirtualView.ImageSource.PropertyChanged -= OnImageSourcePropertyChanged;

            if (VirtualView.LeftImageSource != null)
                VirtualView.LeftImageSource.PropertyChanged -= OnImageSourcePropertyChanged;
        }

        /// <summary>
        /// Maps a changed property name to the one update it affects. A null name or any unlisted
        /// name matches no case and does nothing.
        /// </summary>
        public async void OnPropertyChanged(string? propertyName = null)
        {
            switch (propertyName)
            {
                case nameof(Controls.CustomEntry.Padding):
                    UpdatePadding();
                    break;

                case nameof(Controls.CustomEntry.PlaceholderColor):
                case nameof(Controls.CustomEntry.PlaceholderDisabledColor):
                    UpdatePlaceholderColor();
                    break;

                case nameof(Controls.CustomEntry.TextColor):
                case nameof(Controls.CustomEntry.TextDisabledColor):
                    UpdateTextColor();
                    break;

                // Each of these properties feeds into the background drawable or its color lists,
                // so any of them rebuilds the whole drawable.
                case nameof(Controls.CustomEntry.Android_BorderFocusedPressedColor):
                case nameof(Controls.CustomEntry.Android_BorderPressedColor):
                case nameof(Controls.CustomEntry.BackgroundColor):
                case nameof(Controls.CustomEntry.BackgroundDisabledColor):
                case nameof(Controls.CustomEntry.BackgroundFocusedColor):
                case nameof(Controls.CustomEntry.BorderColor):
                case nameof(Controls.CustomEntry.BorderDisabledColor):
                case nameof(Controls.CustomEntry.BorderFocusedColor):
                case nameof(Controls.CustomEntry.BorderWidth):
                case nameof(Controls.CustomEntry.CornerRadius):
                case nameof(Controls.CustomEntry.Height):
                case nameof(Controls.CustomEntry.IsBorderVisible):
                case nameof(Controls.CustomEntry.IsFocused):
                case nameof(Controls.CustomEntry.Variant):
                    UpdateBackgroundAndBorderColor();
                    break;

                // The image sources may be new objects after a change, so the handler subscribes
                // to whichever sources are current before reloading both icons.
                case nameof(Controls.CustomEntry.ImageSpacing):
                case nameof(Controls.CustomEntry.ImageSource):
                case nameof(Controls.CustomEntry.LeftImageSource):
                    if (VirtualView.LeftImageSource != null)
                        VirtualView.LeftImageSource.PropertyChanged += OnImageSourcePropertyChanged;

                    if (VirtualView.ImageSource != null)
                        VirtualView.ImageSource.PropertyChanged += OnImageSourcePropertyChanged;

                    await UpdateIconAsync();
                    break;

                case nameof(Controls.CustomEntry.AutomationId):
                case nameof(Controls.CustomEntry.StyleId):
                    UpdateAccessibility();
                    break;
            }
        }

        protected void UpdateGravity()
        {
            HandleException(() => PlatformView.Gravity = GravityFlags.CenterVertical);
        }

        protected void UpdatePadding()
        {
            // Padding values are in dp and are converted to pixels for Android's SetPadding.
            HandleException(() => PlatformView.SetPadding(VirtualView.Padding.Left.DpToPixels(), VirtualView.Padding.Top.DpToPixels(), VirtualView.Padding.Right.DpToPixels(), VirtualView.Padding.Bottom.DpToPixels()));
        }

        protected void UpdatePlaceholderColor()
        {
            // A negated state attribute matches when that state is absent. Enabled views use
            // PlaceholderColor, and disabled views use PlaceholderDisabledColor.
            HandleException(() => PlatformView.SetHintTextColor(new ColorStateListBuilder(2)
            {
                [new[] { global::Android.Resource.Attribute.StateEnabled }] = VirtualView.PlaceholderColor.ToNonNullable(),
                [new[] { -global::Android.Resource.Attribute.StateEnabled }] = VirtualView.PlaceholderDisabledColor.ToNonNullable()
            }));
        }

        protected void UpdateTextColor()
        {
            // Uses the same enabled and disabled split as the placeholder colors, applied to the
            // text.
            HandleException(() => PlatformView.SetTextColor(new ColorStateListBuilder(2)
            {
                [new[] { global::Android.Resource.Attribute.StateEnabled }] = VirtualView.TextColor.ToNonNullable(),
                [new[] { -global::Android.Resource.Attribute.StateEnabled }] = VirtualView.TextDisabledColor.ToNonNullable()
            }));
        }

        protected void UpdateBackgroundAndBorderColor()
        {
            HandleException(() =>
            {
                // BottomBorder gets the filled style. FullBorder, and any other Variant value
                // through the default label, gets the outlined style.
                switch (VirtualView.Variant)
                {
                    case CustomEntry.VariantEnum.BottomBorder:
                        UpdateFilledBackgroundAndBorderColor();
                        break;
                    default:
                    case CustomEntry.VariantEnum.FullBorder:
                        UpdateSecondaryBackgroundAndBorderColor();
                        break;
                }
            });
        }

        /// <summary>
        /// Uses a rectangular PaintDrawable with rounded corners. A visible border with a non-null,
        /// non-transparent color is drawn by the shader factory. Otherwise one background color,
        /// resolved for the current state, is applied as a tint and does not change until the
        /// drawable is rebuilt.
        /// </summary>
        protected void UpdateFilledBackgroundAndBorderColor()
        {
            var shape = new PaintDrawable
            {
                Shape = new RectShape()
            };
            shape.SetCornerRadius(((float)VirtualView.CornerRadius).DpToPixels());

            if (VirtualView.IsBorderVisible && VirtualView.BorderColor != null && VirtualView.BorderColor != Colors.Transparent)
                shape.SetShaderFactory(new BottomBorderShaderFactory(VirtualView, PlatformView, BackgroundColorStateList, BorderColorStateList));
            else
                shape.SetTint(BackgroundColorStateList.GetColorForState(PlatformView.GetDrawableState(), VirtualView.BackgroundColor.ToAndroid()));

            PlatformView.Background = shape;
        }

        /// <summary>
        /// GradientDrawable accepts ColorStateLists for both the stroke and the fill, so this
        /// outline follows focus and enabled changes without being rebuilt.
        /// </summary>
        protected void UpdateSecondaryBackgroundAndBorderColor()
        {
            // Create edit text frame
            var frame = new GradientDrawable();
            frame.SetCornerRadius(((float)VirtualView.CornerRadius).DpToPixels());
            frame.SetStroke(VirtualView.BorderWidth.DpToPixels(), BorderColorStateList);
            frame.SetColor(BackgroundColorStateList);

            PlatformView.Background = frame;
        }

        /// <summary>
        /// `async void` event handler: a property change on either image source reloads both icons.
        /// </summary>
        protected async void OnImageSourcePropertyChanged(object sender, PropertyChangedEventArgs e) => await UpdateIconAsync();

        /// <summary>
        /// The right icon comes from ImageSource and the left from LeftImageSource, placed at the
        /// start and end sides. A null drawable leaves that side empty.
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
        /// Returns null for a null source or an empty FontImageSource. Otherwise it sets the
        /// spacing and tint list on the platform view and loads the image through the MAUI context.
        /// </summary>
        protected async Task<Drawable> GetBitmapDrawable(ImageSource source)
        {
            if (source is ImageSource imageSource)
            {
                if (imageSource is FontImageSource f && f.IsEmpty)
                    return null;

                Color stateEnabledColor = null;

                // BuildVersionCodes.M is API 23. Below it, CompoundDrawableTintList is not set
                // here, so a FontImageSource's Color is later tinted directly onto the drawable.
                if ((int)Build.VERSION.SdkInt < (int)BuildVersionCodes.M)
                {
                    if (imageSource is FontImageSource fontImageSource)
                        stateEnabledColor = fontImageSource.Color;
                }

                if (imageSource is CustomFontImageSource custom)
                {
                    // The glyph is rendered in white, so the tint list below supplies the real
                    // color for each state on API 23 and above.
                    imageSource = custom.ToInvariantFontImageSource(Colors.White);
                    PlatformView.CompoundDrawablePadding = VirtualView.ImageSpacing.DpToPixels();
                    if (((int)Build.VERSION.SdkInt >= (int)BuildVersionCodes.M))
                    {
                        // Android picks the first entry that matches. Focused+pressed must come
                        // before focused, and disabled before enabled+pressed before plain
                        // enabled, or the broader entries would hide the narrower ones.
                        PlatformView.CompoundDrawableTintList = new ColorStateListBuilder(5)
                        {
                            [new[] { global::Android.Resource.Attribute.StateFocused, global::Android.Resource.Attribute.StatePressed }] = custom.Android_FocusedPressedColor.ToNonNullable(),
                            [new[] { global::Android.Resource.Attribute.StateFocused }] = custom.FocusedColor.ToNonNullable(),
                            [new[] { -global::Android.Resource.Attribute.StateEnabled }] = custom.DisabledColor.ToNonNullable(),
                            [new[] { global::Android.Resource.Attribute.StateEnabled, global::Android.Resource.Attribute.StatePressed }] = custom.Android_PressedColor.ToNonNullable(),
                            [new[] { global::Android.Resource.Attribute.StateEnabled }] = custom.Color.ToNonNullable()
                        };
                    }
                }
                else
                {
                    PlatformView.CompoundDrawablePadding = VirtualView.ImageSpacing.DpToPixels();
                    if ((int)Build.VERSION.SdkInt >= (int)BuildVersionCodes.M)
                    {
                        // Clears any tint list left by an earlier custom font icon, so other
                        // images show their own colors.
                        PlatformView.CompoundDrawableTintList = null;
                    }
                }

                // The platform image result may be null, so the tint and return both use
                // null-conditional access.
                var image = await imageSource.GetPlatformImageAsync(MauiContext);

                if (stateEnabledColor != null)
                {
                    image?.Value.SetTint(stateEnabledColor.ToPlatform());
                }

                return image?.Value;
            }

            return null;
        }

        /// <summary>
        /// Builds a new list on every access from the current properties. Focused and
        /// focused+pressed both map to BackgroundFocusedColor, and the enabled entry comes before
        /// the disabled one.
        /// </summary>
        protected ColorStateList BackgroundColorStateList => new ColorStateListBuilder(4)
        {
            [new[] { global::Android.Resource.Attribute.StateFocused, global::Android.Resource.Attribute.StatePressed }] = VirtualView.BackgroundFocusedColor.ToNonNullable(),
            [new[] { global::Android.Resource.Attribute.StateFocused }] = VirtualView.BackgroundFocusedColor.ToNonNullable(),
            [new[] { global::Android.Resource.Attribute.StateEnabled }] = VirtualView.BackgroundColor.ToNonNullable(),
            [new[] { -global::Android.Resource.Attribute.StateEnabled }] = VirtualView.BackgroundDisabledColor.ToNonNullable()
        };

        /// <summary>
        /// Uses the same first-match ordering as the custom icon tint list, with the entry's own
        /// border colors.
        /// </summary>
        protected ColorStateList BorderColorStateList => new ColorStateListBuilder(5)
        {
            [new[] { global::Android.Resource.Attribute.StateFocused, global::Android.Resource.Attribute.StatePressed }] = VirtualView.Android_BorderFocusedPressedColor.ToNonNullable(),
            [new[] { global::Android.Resource.Attribute.StateFocused }] = VirtualView.BorderFocusedColor.ToNonNullable(),
            [new[] { -global::Android.Resource.Attribute.StateEnabled }] = VirtualView.BorderDisabledColor.ToNonNullable(),
            [new[] { global::Android.Resource.Attribute.StateEnabled, global::Android.Resource.Attribute.StatePressed }] = VirtualView.Android_BorderPressedColor.ToNonNullable(),
            [new[] { global::Android.Resource.Attribute.StateEnabled }] = VirtualView.BorderColor.ToNonNullable()
        };

        /// <summary>
        /// Only fills an empty or null AutomationId, taking the value from GetAccessibilityValue.
        /// An id that is already set is kept.
        /// </summary>
        protected void UpdateAccessibility()
        {
            HandleException(() =>
            {
                if (string.IsNullOrEmpty(VirtualView.AutomationId))
                    VirtualView.AutomationId = VirtualView.GetAccessibilityValue();
            });
        }

        /// <summary>
        /// Moves the cursor to the end when a change reaches the end of the text. With "abc",
        /// typing the last character gives Start 2 and AfterCount 1, and 3 is not less than 3, so
        /// the cursor moves. Replacing the first character gives 0 + 1 &lt; 3, so the method
        /// returns.
        /// </summary>
        private void PlatformViewOnTextChanged(object sender, TextChangedEventArgs e)
        {
            // Empty or whitespace-only text, or a change that ends before the end of the text,
            // leaves the cursor where it is.
            if (sender is not AppCompatEditText editText || string.IsNullOrWhiteSpace(editText.Text) || e.Start + e.AfterCount < editText.Text.Length)
            {
                return;
            }

            // Posting to the current thread's looper delays SetSelection until the current text
            // change has finished. Without a looper the selection is set immediately.
            var looper = global::Android.OS.Looper.MyLooper();
            if (looper != null)
            {
                new global::Android.OS.Handler(looper).Post(() => { editText.SetSelection(editText.Text.Length); });
            }
            else
            {
                editText.SetSelection(editText.Text.Length);
            }
        }
    }
}
