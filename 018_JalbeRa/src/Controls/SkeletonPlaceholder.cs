/*
 * A Border that pulses its opacity over a flat color while IsShowing is true, then swaps in real
 * content once it arrives. Setting Content during the pulse only queues the view in _contentToSet.
 * The repeat predicate then lets the current cycle end, and the finished callback runs SetContent
 * to install and fade in the view. A static PropertyChanged handler rebuilds or restarts the pulse
 * when the opacity range, length or color change, and starts or stops it when IsShowing toggles.
 * StartAnimation does nothing until BuildAnimation has created the animation.
 */
using System.ComponentModel;
using Microsoft.Maui.Graphics;
using Microsoft.Maui.Controls;
using JalbeRa.Interfaces;
using JalbeRa.Services;
using Microsoft.Maui.Controls.Xaml;

namespace JalbeRa.Controls
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public class SkeletonPlaceholder : Border, IAnimatableControl
    {
        /// <summary>
        /// Looked up through DependencyService on every access and may be null, which is why the
        /// constructor uses the null-conditional call.
        /// </summary>
        protected static IDefaultStyleService _defaultStyleService
        {
            get => DependencyService.Get<IDefaultStyleService>();
        }

        /// <summary>
        /// View handed to Content while animating; becoming non-null is what ends the repeat loop.
        /// </summary>
        private View _contentToSet = null;
        private Animation _animation = null;
        /// <summary>
        /// True from StartAnimation until StopAnimation; the Content setter reads it to decide
        /// whether to defer.
        /// </summary>
        private bool _isAnimated = false;

        #region BindableProperties

        public static readonly BindableProperty PlaceholderColorProperty = BindableProperty.Create(
            propertyName: nameof(PlaceholderColor),
            returnType: typeof(Color),
            defaultValue: DefaultResource.InputSecondaryPlaceholderColor,
            declaringType: typeof(SkeletonPlaceholder));

        public static readonly BindableProperty MinimumOpacityProperty = BindableProperty.Create(
            propertyName: nameof(MinimumOpacity),
            returnType: typeof(double),
            defaultValue: 0.1,
            declaringType: typeof(SkeletonPlaceholder));

        public static readonly BindableProperty MaximumOpacityProperty = BindableProperty.Create(
            propertyName: nameof(MaximumOpacity),
            returnType: typeof(double),
            defaultValue: 0.2,
            declaringType: typeof(SkeletonPlaceholder));

        public static readonly BindableProperty AnimationLengthProperty = BindableProperty.Create(
            propertyName: nameof(AnimationLength),
            returnType: typeof(int),
            defaultValue: 1500,
            declaringType: typeof(SkeletonPlaceholder));

        /// <summary>
        /// Hides Border's own Content; the change callback keeps the base Border in step when the
        /// value arrives through SetValue or a binding.
        /// </summary>
        public static readonly BindableProperty ContentProperty = BindableProperty.Create(
            propertyName: nameof(Content),
            returnType: typeof(View),
            defaultValue: null,
            declaringType: typeof(SkeletonPlaceholder),
            propertyChanged: OnContentPropertyChanged);

        public static readonly BindableProperty IsShowingProperty = BindableProperty.Create(
            propertyName: nameof(IsShowing),
            returnType: typeof(bool),
            defaultValue: false,
            declaringType: typeof(SkeletonPlaceholder));

        #endregion

        /// <summary>
        /// Routes bound values through the new Content setter so deferral applies. The
        /// ReferenceEquals check prevents re-entry: the setter and SetContent assign base.Content
        /// before calling SetValue, so this callback finds them equal.
        /// </summary>
        private static void OnContentPropertyChanged(BindableObject bindable, object oldValue, object newValue)
        {
            if (bindable is SkeletonPlaceholder placeholder
                && !ReferenceEquals(((Border)placeholder).Content, newValue))
            {
                placeholder.Content = (View)newValue;
            }
        }

        public SkeletonPlaceholder()
        {
            // Static handler attached to this instance's own PropertyChanged event.
            base.PropertyChanged += (OnPropertyChanged);

            if (_defaultStyleService?.GetDefaultStyle<SkeletonPlaceholder>(this) is Style defaultStyle)
            {
                Style = defaultStyle;
            }
        }

        private void SetContent()
        {
            if (_contentToSet is not null)
            {
                // Clears _isAnimated and aborts the named animation before the real view replaces
                // the placeholder.
                StopAnimation();

                base.Content = _contentToSet;
                // Fades from whatever opacity the pulse left up to 1 over 250 ms.
                this.FadeTo(1, 250, Easing.SinIn);
                SetValue(ContentProperty, _contentToSet);
                BackgroundColor = Colors.Transparent;
            }
        }

        /// <summary>
        /// Repeat predicate: the pulse keeps cycling while nothing is queued, and ends after the
        /// cycle in which Content was set.
        /// </summary>
        private bool AnimationShouldCountinue()
        {
            return _contentToSet == null;
        }

        public new View Content
        {
            get => (View)GetValue(ContentProperty);
            set
            {
                // Only queued here; ContentProperty keeps its old value until SetContent runs.
                if (_isAnimated)
                {
                    _contentToSet = value;
                }
                else
                {
                    BackgroundColor = Colors.Transparent;
                    base.Content = value;
                    Opacity = 1;
                    SetValue(ContentProperty, value);
                }
            }
        }


        public bool IsShowing
        {
            get => (bool)GetValue(IsShowingProperty);
            set => SetValue(IsShowingProperty, value);
        }

        public Color PlaceholderColor
        {
            get => (Color)GetValue(PlaceholderColorProperty);
            set => SetValue(PlaceholderColorProperty, value);
        }

        public double MinimumOpacity
        {
            get => (double)GetValue(MinimumOpacityProperty);
            set => SetValue(MinimumOpacityProperty, value);
        }

        public double MaximumOpacity
        {
            get => (double)GetValue(MaximumOpacityProperty);
            set => SetValue(MaximumOpacityProperty, value);
        }

        public int AnimationLength
        {
            get => (int)GetValue(AnimationLengthProperty);
            set => SetValue(AnimationLengthProperty, value);
        }

        public static void OnPropertyChanged(object sender, PropertyChangedEventArgs args)
        {
            if (sender is SkeletonPlaceholder skeletonView)
            {
                // Minimum and maximum are captured when the fade animations are built, so a change
                // needs a fresh BuildAnimation.
                if (args.PropertyName == nameof(MaximumOpacity) || args.PropertyName == nameof(MinimumOpacity))
                {
                    if (skeletonView._isAnimated)
                    {
                        skeletonView.StopAnimation();
                        skeletonView.BuildAnimation();
                        skeletonView.StartAnimation();
                    }
                    else
                    {
                        skeletonView.BuildAnimation();
                    }
                }
                else if (args.PropertyName == nameof(AnimationLength) || args.PropertyName == nameof(PlaceholderColor))
                {
                    if (skeletonView._isAnimated)
                    {
                        skeletonView.RestartAnimation();
                    }
                }
                else if (args.PropertyName == nameof(IsShowing))
                {
                    // Starts only when not already pulsing, so a repeated true does not reset a
                    // running cycle.
                    if (skeletonView.IsShowing && !skeletonView._isAnimated)
                    {
                        skeletonView.StopAnimation();
                        skeletonView.BuildAnimation();
                        skeletonView.StartAnimation();
                    }
                    else if(!skeletonView.IsShowing)
                    {
                        // Read before StopAnimation clears the flag.
                        bool wasAnimated = skeletonView._isAnimated;
                        skeletonView.StopAnimation();
                        if (wasAnimated && skeletonView._contentToSet is null)
                        {
                            // StartAnimation nulled base.Content while ContentProperty kept the
                            // old view. Re-assigning it through the now non-animated setter
                            // restores the view, the transparent background and opacity 1.
                            // Example: Content = label, IsShowing true hides the label; IsShowing
                            // false with nothing queued shows the label again.
                            skeletonView.Content = skeletonView.Content;
                        }
                    }
                }
            }
        }

        public void BuildAnimation()
        {
            _animation = new Animation();
            // With defaults the first half goes 0.1 to 0.2 and the second 0.2 to 0.1; at length
            // 1500 each half takes 750 ms.
            Animation fade = new Animation(d => Opacity = d, MinimumOpacity, MaximumOpacity);
            Animation unfade = new Animation(d => Opacity = d, MaximumOpacity, MinimumOpacity);

            _animation.Add(0, 0.5, fade);
            _animation.Add(0.5, 1, unfade);
        }

        public void StartAnimation()
        {
            // Without a prior BuildAnimation this is a no-op; the IsShowing path always builds
            // first.
            if (_animation is not null)
            {
                // Drops any queued view so the repeat predicate returns true.
                _contentToSet = null;
                BackgroundColor = PlaceholderColor;
                Opacity = MinimumOpacity;
                // Hides the current view while the ContentProperty value stays as it was.
                base.Content = null;
                _isAnimated = true;
                // Rate is milliseconds per frame; the name must match the one StopAnimation
                // aborts.
                _animation.Commit(
                    owner: this,
                    name: "FramePlaceholderAnimation",
                    rate: 30,
                    length: (uint)AnimationLength,
                    easing: Easing.SinInOut,
                    finished: (v, c) => this.SetContent(),
                    repeat: AnimationShouldCountinue);
            }
        }

        public void StopAnimation()
        {
            if (_isAnimated)
            {
                _isAnimated = false;
                this.AbortAnimation("FramePlaceholderAnimation");
            }
        }

        /// <summary>
        /// Reuses the existing animation object, so it does not pick up new opacity limits.
        /// </summary>
        public void RestartAnimation()
        {
            StopAnimation();
            StartAnimation();
        }
    }
}
