/*
 * NavigationPage subclass that carries navigation-bar styling options as bindable properties and
 * two overlay events. The constructor applies a default style from IDefaultStyleService when one
 * is registered and returns a style. CustomNavigationPageHandler in this document reads the
 * Android_ properties, the shared shadow switch and the icon color. It reapplies the menu tint and
 * shadow on change and tints icon buttons as the toolbar adds them. Nothing in this document reads
 * the IOS_ properties or listens to the overlay events.
 */
using JalbeRa.Services;

namespace JalbeRa.Controls
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public class CustomNavigationPage : NavigationPage
    {
        /// <summary>
        /// Resolved through DependencyService on every access rather than cached; the
        /// null-conditional call in the constructor lets the page be built with no service
        /// registered.
        /// </summary>
        protected static IDefaultStyleService _defaultStyleService => DependencyService.Get<IDefaultStyleService>();
        public CustomNavigationPage(Page page) : base(page)
        {
            // A missing service or a null result leaves Style as it is. Because this runs in the
            // constructor, a Style assigned later from XAML or code replaces it.
            Style defaultStyle = _defaultStyleService?.GetDefaultStyle<CustomNavigationPage>(this);
            if (defaultStyle != null)
                Style = defaultStyle;
        }

        /// <summary>
        /// Tint for the toolbar overflow menu icon on Android, default Blue; the handler sets it on
        /// the toolbar's OverflowIcon at connect and on change.
        /// </summary>
        public static readonly BindableProperty Android_NavigationBarToolbarItemMenuColorProperty =
            BindableProperty.Create(
                nameof(Android_NavigationBarToolbarItemMenuColor),
                typeof(Color),
                typeof(CustomNavigationPage),
                Colors.Blue);

        public Color Android_NavigationBarToolbarItemMenuColor
        {
            get => (Color)GetValue(Android_NavigationBarToolbarItemMenuColorProperty);
            set => SetValue(Android_NavigationBarToolbarItemMenuColorProperty, value);
        }

        /// <summary>
        /// Color for image buttons added to the Android toolbar, default Blue; the handler applies
        /// it with a SrcAtop filter as each button is added.
        /// </summary>
        public static readonly BindableProperty NavigationBarNavigationIconColorProperty =
            BindableProperty.Create(
                nameof(NavigationBarNavigationIconColor),
                typeof(Color),
                typeof(CustomNavigationPage),
                Colors.Blue);

        public Color NavigationBarNavigationIconColor
        {
            get => (Color)GetValue(NavigationBarNavigationIconColorProperty);
            set => SetValue(NavigationBarNavigationIconColorProperty, value);
        }

        /// <summary>
        /// When false, the Android handler sets toolbar elevation to 0 and ignores
        /// Android_NavigationBarShadowElevation.
        /// </summary>
        public static readonly BindableProperty NavigationBarHasShadowProperty =
            BindableProperty.Create(
                nameof(NavigationBarHasShadow),
                typeof(bool),
                typeof(CustomNavigationPage),
                true);

        public bool NavigationBarHasShadow
        {
            get => (bool)GetValue(NavigationBarHasShadowProperty);
            set => SetValue(NavigationBarHasShadowProperty, value);
        }

        /// <summary>
        /// Elevation in device-independent units, default 6; the handler converts it to pixels
        /// before setting it.
        /// </summary>
        public static readonly BindableProperty Android_NavigationBarShadowElevationProperty =
           BindableProperty.Create(
               nameof(Android_NavigationBarShadowElevation),
               typeof(float),
               typeof(CustomNavigationPage),
               6f);

        public float Android_NavigationBarShadowElevation
        {
            get => (float)GetValue(Android_NavigationBarShadowElevationProperty);
            set => SetValue(Android_NavigationBarShadowElevationProperty, value);
        }

        /// <summary>
        /// iOS flag, default false.
        /// </summary>
        public static readonly BindableProperty IOS_NavigationBarIsTransparentProperty =
            BindableProperty.Create(
                nameof(IOS_NavigationBarIsTransparent),
                typeof(bool),
                typeof(CustomNavigationPage),
                false);

        public bool IOS_NavigationBarIsTransparent
        {
            get => (bool)GetValue(IOS_NavigationBarIsTransparentProperty);
            set => SetValue(IOS_NavigationBarIsTransparentProperty, value);
        }

        /// <summary>
        /// Default radius of 1 for the iOS bar shadow, used with the color, offset and opacity
        /// below.
        /// </summary>
        public static readonly BindableProperty IOS_NavigationBarShadowRadiusProperty =
            BindableProperty.Create(
                nameof(IOS_NavigationBarShadowRadius),
                typeof(float),
                typeof(CustomNavigationPage),
                1f);

        public float IOS_NavigationBarShadowRadius
        {
            get => (float)GetValue(IOS_NavigationBarShadowRadiusProperty);
            set => SetValue(IOS_NavigationBarShadowRadiusProperty, value);
        }

        /// <summary>
        /// Default shadow color given as a hex ARGB string and parsed once when the property is
        /// created.
        /// </summary>
        public static readonly BindableProperty IOS_NavigationBarShadowColorProperty =
            BindableProperty.Create(
                nameof(IOS_NavigationBarShadowColor),
                typeof(Color),
                typeof(CustomNavigationPage),
                Color.FromArgb("#333333"));

        public Color IOS_NavigationBarShadowColor
        {
            get => (Color)GetValue(IOS_NavigationBarShadowColorProperty);
            set => SetValue(IOS_NavigationBarShadowColorProperty, value);
        }

        /// <summary>
        /// Default offset of X 0 and Y 2.
        /// </summary>
        public static readonly BindableProperty IOS_NavigationBarShadowOffsetProperty =
            BindableProperty.Create(
                nameof(IOS_NavigationBarShadowOffset),
                typeof(Point),
                typeof(CustomNavigationPage),
                new Point(0, 2));

        public Point IOS_NavigationBarShadowOffset
        {
            get => (Point)GetValue(IOS_NavigationBarShadowOffsetProperty);
            set => SetValue(IOS_NavigationBarShadowOffsetProperty, value);
        }

        /// <summary>
        /// Default 0.2 on a 0-to-1 opacity scale.
        /// </summary>
        public static readonly BindableProperty IOS_NavigationBarShadowOpacityProperty =
           BindableProperty.Create(
               nameof(IOS_NavigationBarShadowOpacity),
               typeof(float),
               typeof(CustomNavigationPage),
               0.2f);

        public float IOS_NavigationBarShadowOpacity
        {
            get => (float)GetValue(IOS_NavigationBarShadowOpacityProperty);
            set => SetValue(IOS_NavigationBarShadowOpacityProperty, value);
        }

        /// <summary>
        /// Default false.
        /// </summary>
        public static readonly BindableProperty IOS_NavigationBarHasLineProperty =
            BindableProperty.Create(
                nameof(IOS_NavigationBarHasLine),
                typeof(bool),
                typeof(CustomNavigationPage),
                false);

        public bool IOS_NavigationBarHasLine
        {
            get => (bool)GetValue(IOS_NavigationBarHasLineProperty);
            set => SetValue(IOS_NavigationBarHasLineProperty, value);
        }

        /// <summary>
        /// Default false.
        /// </summary>
        public static readonly BindableProperty IOS_IgnoreDarkModeProperty =
            BindableProperty.Create(
                nameof(IOS_IgnoreDarkMode),
                typeof(bool),
                typeof(CustomNavigationPage),
                false);

        public bool IOS_IgnoreDarkMode
        {
            get => (bool)GetValue(IOS_IgnoreDarkModeProperty);
            set => SetValue(IOS_IgnoreDarkModeProperty, value);
        }
        public event EventHandler IOS_ShowPageOverlayEvent;
        public event EventHandler IOS_HidePageOverlayEvent;

        /// <summary>
        /// Raises the event with a null sender and null arguments, so subscribers cannot learn from
        /// them which page raised it.
        /// </summary>
        public void IOS_ShowPageOverlay()
        {
            IOS_ShowPageOverlayEvent?.Invoke(null, null);
        }

        /// <summary>
        /// Showing and hiding are separate events, so a subscriber must listen to both to track the
        /// overlay state.
        /// </summary>
        public void IOS_HidePageOverlay()
        {
            IOS_HidePageOverlayEvent?.Invoke(null, null);
        }
    }

}
