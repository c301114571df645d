/*
 * Declares a ListView subclass that adds bindable settings for platform code: a scroll switch, an
 * Android edge-glow color, a background color and an iOS auto-resize flag, plus an event that asks
 * for a scroll to the top on iOS. The Android renderer in this document reads
 * Android_EdgeEffectColor and BackgroundColor when the element attaches, and again whenever either
 * one changes.
 */
using System;

namespace JalbeRa.Controls
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public class CustomListView : ListView
    {
        /// <summary>
        /// Defaults to true, so scrolling stays on unless a page turns it off.
        /// </summary>
        public static readonly BindableProperty ScrollEnabledProperty =
            BindableProperty.Create(
                nameof(ScrollEnabled),
                typeof(bool),
                typeof(CustomListView),
                true);

        public bool ScrollEnabled
        {
            get => (bool)GetValue(ScrollEnabledProperty);
            set => SetValue(ScrollEnabledProperty, value);
        }

        /// <summary>
        /// Default LightGray; the Android renderer applies it to both the top and bottom overscroll
        /// glow on API 29 and newer.
        /// </summary>
        public static readonly BindableProperty Android_EdgeEffectColorProperty =
            BindableProperty.Create(
                nameof(Android_EdgeEffectColor),
                typeof(Color),
                typeof(CustomListView),
                Colors.LightGray);

        public Color Android_EdgeEffectColor
        {
            get => (Color)GetValue(Android_EdgeEffectColorProperty);
            set => SetValue(Android_EdgeEffectColorProperty, value);
        }

        /// <summary>
        /// Declared on this type with a Transparent default; the renderer listens for changes under
        /// this name and paints the native list with it.
        /// </summary>
        public static readonly BindableProperty BackgroundColorProperty =
            BindableProperty.Create(
                nameof(BackgroundColor),
                typeof(Color),
                typeof(CustomListView),
                Colors.Transparent);

        public Color BackgroundColor
        {
            get => (Color)GetValue(BackgroundColorProperty);
            set => SetValue(BackgroundColorProperty, value);
        }

        public static readonly BindableProperty IOS_AutoResizeProperty =
            BindableProperty.Create(
                nameof(IOS_AutoResize),
                typeof(bool),
                typeof(CustomListView),
                false);

        public bool IOS_AutoResize
        {
            get => (bool)GetValue(IOS_AutoResizeProperty);
            set => SetValue(IOS_AutoResizeProperty, value);
        }

        public event EventHandler<bool> IOS_OnScrollToTop;

        /// <summary>
        /// Only raises IOS_OnScrollToTop with the animated flag; with no subscriber nothing
        /// happens.
        /// </summary>
        public void IOS_ScrollToTop(bool animated = false)
        {
            IOS_OnScrollToTop?.Invoke(this, animated);
        }
    }
}
