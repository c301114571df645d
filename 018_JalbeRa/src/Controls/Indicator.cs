/*
 * ContentView that shows one BoxView and keeps its color and corner radius in step with four
 * bindable properties. OnPropertyChanged recomputes the color whenever either color or IsActive
 * changes, and it copies CornerRadius to the box. A default style from IDefaultStyleService, when
 * one exists, is applied in the constructor, and its setters reach the box through the same
 * OnPropertyChanged path.
 */
using System.Runtime.CompilerServices;
using JalbeRa.Extensions;
using JalbeRa.Services;

namespace JalbeRa.Controls
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public class Indicator : ContentView
    {
        protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();
        /// <summary>
        /// Starts as PrimaryColor, matching the defaults of IsActive (true) and
        /// IndicatorEnabledColor, so the box looks right before any property changes.
        /// </summary>
        private readonly BoxView _indicator = new BoxView
        {
            Color = DefaultResource.PrimaryColor
        };

        public Indicator()
        {
            Content = _indicator;
            // A missing service or null style keeps the default look; any setters in the style
            // pass through OnPropertyChanged below.
            Style defaultStyle = _defaultStyleService?.GetDefaultStyle<Indicator>(this);
            if (defaultStyle != null)
                Style = defaultStyle;
        }

        protected override void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            base.OnPropertyChanged(propertyName);

            if (propertyName == IndicatorEnabledColorProperty.PropertyName ||
                propertyName == IndicatorDisabledColorProperty.PropertyName ||
                propertyName == IsActiveProperty.PropertyName)
            {
                // For example, IsActive false picks IndicatorDisabledColor, which defaults to
                // InputSecondaryBackgroundDisabledColor. Changing the disabled color while active
                // re-sets the enabled color, so nothing visible changes.
                _indicator.Color = IsActive ? IndicatorEnabledColor : IndicatorDisabledColor;
            }

            else if (propertyName == CornerRadiusProperty.PropertyName)
            {
                // The int becomes a uniform radius on all four corners.
                _indicator.CornerRadius = CornerRadius;
            }
        }

        public static readonly BindableProperty IndicatorEnabledColorProperty =
            BindableProperty.Create(
                nameof(IndicatorEnabledColor),
                typeof(Color),
                typeof(Indicator),
                DefaultResource.PrimaryColor);

        public Color IndicatorEnabledColor
        {
            get => (Color)GetValue(IndicatorEnabledColorProperty);
            set => SetValue(IndicatorEnabledColorProperty, value);
        }

        public static readonly BindableProperty IndicatorDisabledColorProperty =
            BindableProperty.Create(
                nameof(IndicatorDisabledColor),
                typeof(Color),
                typeof(Indicator),
                DefaultResource.InputSecondaryBackgroundDisabledColor);

        public Color IndicatorDisabledColor
        {
            get => (Color)GetValue(IndicatorDisabledColorProperty);
            set => SetValue(IndicatorDisabledColorProperty, value);
        }

        /// <summary>
        /// Default 0 gives square corners.
        /// </summary>
        public static readonly BindableProperty CornerRadiusProperty =
            BindableProperty.Create(
                nameof(CornerRadius),
                typeof(int),
                typeof(Indicator),
                0);

        public int CornerRadius
        {
            get => (int)GetValue(CornerRadiusProperty);
            set => SetValue(CornerRadiusProperty, value);
        }

        /// <summary>
        /// Default true, so the enabled color shows unless set otherwise.
        /// </summary>
        public static readonly BindableProperty IsActiveProperty =
            BindableProperty.Create(
                nameof(IsActive),
                typeof(bool),
                typeof(Indicator),
                true);

        public bool IsActive
        {
            get => (bool)GetValue(IsActiveProperty);
            set => SetValue(IsActiveProperty, value);
        }
    }
}
