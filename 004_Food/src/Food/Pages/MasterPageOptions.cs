/*
 * Attaches page-level options to a CustomContentView as bindable properties, so a page can declare
 * its title view, toolbar view, header overlay, global overlay, navigation bar visibility, bottom
 * menu, back button, header colours and bar flags through Get/Set extension methods or
 * attached-property syntax. Each property is built by
 * BindableProperty<CustomContentView>.CreateAttached with a getter, a default value and one-way
 * binding. The four View-valued properties also pass EmbeddedViewPropertyChanging to that helper.
 * That method gives an incoming view that has no binding context the page's context instead.
 */
using JalbeRa.Controls;

namespace Food.Pages
{
    /// <summary>
    /// Static readonly fields initialise in text order when the type is first used. That order is
    /// harmless here because each getter passed to CreateAttached is a method group that reads its
    /// field only when it is called, not while the fields are being built.
    /// </summary>
    public static class MasterPageOptions
    {
        #region TitleView

        /// <summary>
        /// Gets the value of the "TitleView" property of the specified CustomContentView.
        /// </summary>
        /// <param name="bindable">The CustomContentView object.</param>
        /// <returns>View</returns>
        public static View GetTitleView(this CustomContentView bindable)
            => (View)bindable.GetValue(TitleViewProperty);

        /// <summary>
        /// Sets the value of the "TitleView" property of the specified CustomContentView.
        /// </summary>
        /// <param name="bindable">The CustomContentView object.</param>
        /// <param name="value">The value to set for the "TitleView" property.</param>
        /// <returns>void</returns>
        public static void SetTitleView(this CustomContentView bindable, View value)
            => bindable.SetValue(TitleViewProperty, value);

        /// <summary>
        /// A bindable property for attaching a TitleView to a CustomContentView.
        /// </summary>
        public static readonly BindableProperty TitleViewProperty = BindableProperty<CustomContentView>.CreateAttached<View>(
            GetTitleView,
            default(View),
            null,
            EmbeddedViewPropertyChanging,
            null,
            null,
            BindingMode.OneWay);
        #endregion


        #region ToolbarItemsView

        /// <summary>
        /// Gets the value of the "ToolbarItemsView" property of the specified CustomContentView.
        /// </summary>
        /// <param name="bindable">The CustomContentView object.</param>
        /// <returns>View</returns>
        public static View GetToolbarItemsView(this CustomContentView bindable)
            => (View)bindable.GetValue(ToolbarItemsViewProperty);

        /// <summary>
        /// Sets the value of the "ToolbarItemsView" property of the specified CustomContentView.
        /// </summary>
        /// <param name="bindable">The CustomContentView object.</param>
        /// <param name="value">The value to set for the "ToolbarItemsView" property.</param>
        /// <returns>void</returns>
        public static void SetToolbarItemsView(this CustomContentView bindable, View value)
            => bindable.SetValue(ToolbarItemsViewProperty, value);

        /// <summary>
        /// A bindable property for attaching a ToolbarItemsView to a CustomContentView.
        /// </summary>
        public static readonly BindableProperty ToolbarItemsViewProperty = BindableProperty<CustomContentView>.CreateAttached<View>(
            GetToolbarItemsView,
            default(View),
            null,
            EmbeddedViewPropertyChanging,
            null,
            null,
            BindingMode.OneWay);
        #endregion


        #region HeaderOverlayView

        /// <summary>
        /// Gets the value of the "HeaderOverlayView" property of the specified CustomContentView.
        /// </summary>
        /// <param name="bindable">The CustomContentView object.</param>
        /// <returns>View</returns>
        public static View GetHeaderOverlayView(this CustomContentView bindable)
            => (View)bindable.GetValue(HeaderOverlayViewProperty);

        /// <summary>
        /// Sets the value of the "HeaderOverlayView" property of the specified CustomContentView.
        /// </summary>
        /// <param name="bindable">The CustomContentView object.</param>
        /// <param name="value">The value to set for the "HeaderOverlayView" property.</param>
        /// <returns>void</returns>
        public static void SetHeaderOverlayView(this CustomContentView bindable, View value)
            => bindable.SetValue(HeaderOverlayViewProperty, value);

        /// <summary>
        /// A bindable property for attaching a HeaderOverlayView to a CustomContentView.
        /// </summary>
        public static readonly BindableProperty HeaderOverlayViewProperty = BindableProperty<CustomContentView>.CreateAttached<View>(
            GetHeaderOverlayView,
            default(View),
            null,
            EmbeddedViewPropertyChanging,
            null,
            null,
            BindingMode.OneWay);
        #endregion


        #region NavigationBarVisibility

        /// <summary>
        /// Defaults to Visible, so a page that never sets this option reports its navigation bar as
        /// Visible. No change callback is passed, so setting it has no side effect inside this
        /// class.
        /// </summary>
        public static readonly BindableProperty NavigationBarVisibilityProperty = BindableProperty<CustomContentView>.CreateAttached<Definitions.Enums.NavigationBarVisibilityEnum>(
            GetNavigationBarVisibility,
            Definitions.Enums.NavigationBarVisibilityEnum.Visible,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

        /// <summary>
        /// The extension form allows page.GetNavigationBarVisibility(), and the same static method
        /// is the getter handed to CreateAttached above.
        /// </summary>
        public static Definitions.Enums.NavigationBarVisibilityEnum GetNavigationBarVisibility(this CustomContentView view)
            => (Definitions.Enums.NavigationBarVisibilityEnum)view.GetValue(NavigationBarVisibilityProperty);

        public static void SetNavigationBarVisibility(this CustomContentView view, Definitions.Enums.NavigationBarVisibilityEnum value)
            => view.SetValue(NavigationBarVisibilityProperty, value);
        #endregion


        #region BottomMenu

        /// <summary>
        /// Defaults to true, so a page counts as having a bottom menu unless it opts out with
        /// SetHasBottomMenu(false) or the attached property in markup.
        /// </summary>
        public static readonly BindableProperty HasBottomMenuProperty = BindableProperty<CustomContentView>.CreateAttached<bool>(
            GetHasBottomMenu,
            true,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

        public static void SetHasBottomMenu(this CustomContentView view, bool value)
            => view.SetValue(HasBottomMenuProperty, value);

        public static bool GetHasBottomMenu(this CustomContentView view)
            => (bool)view.GetValue(HasBottomMenuProperty);
        #endregion


        #region HeaderBackButton

        /// <summary>
        /// Also defaults to true, so the back button option stays on unless a page turns it off.
        /// </summary>
        public static readonly BindableProperty HasBackButtonProperty = BindableProperty<CustomContentView>.CreateAttached<bool>(
            GetHasBackButton,
            true,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

        public static bool GetHasBackButton(this CustomContentView view)
            => (bool)view.GetValue(HasBackButtonProperty);

        public static void SetHasBackButton(this CustomContentView view, bool value)
            => view.SetValue(HasBackButtonProperty, value);
        #endregion


        #region HeaderBackgroundColor
        /// <summary>
        /// The default is read from Resources.StaticResource.NavigationBarBackgroundColor once,
        /// while this class's static fields are initialised. Reassigning that resource afterwards
        /// does not change the default stored in the property.
        /// </summary>
        public static readonly BindableProperty HeaderBackgroundColorProperty = BindableProperty<CustomContentView>.CreateAttached<Color>(
            GetHeaderBackgroundColor,
            Resources.StaticResource.NavigationBarBackgroundColor,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

        /// <summary>
        /// When nothing was set, GetValue returns the default above, so the cast to Color sees the
        /// captured resource colour.
        /// </summary>
        public static Color GetHeaderBackgroundColor(this CustomContentView view)
            => (Color)view.GetValue(HeaderBackgroundColorProperty);

        public static void SetHeaderBackgroundColor(this CustomContentView view, Color value)
            => view.SetValue(HeaderBackgroundColorProperty, value);
        #endregion


        #region HeaderStrokeColor
        /// <summary>
        /// Follows the same rule as the background colour: StrokeColor is captured once, at type
        /// initialisation, as the default.
        /// </summary>
        public static readonly BindableProperty HeaderStrokeColorProperty = BindableProperty<CustomContentView>.CreateAttached<Color>(
            GetHeaderStrokeColor,
            Resources.StaticResource.StrokeColor,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

        public static Color GetHeaderStrokeColor(this CustomContentView view)
            => (Color)view.GetValue(HeaderStrokeColorProperty);

        public static void SetHeaderStrokeColor(this CustomContentView view, Color value)
            => view.SetValue(HeaderStrokeColorProperty, value);
        #endregion


        #region ShadeBars
        /// <summary>
        /// ShadeBars and DisableBars below both default to false, so each flag is off unless a page
        /// sets it.
        /// </summary>
        public static readonly BindableProperty ShadeBarsProperty = BindableProperty<CustomContentView>.CreateAttached<bool>(
           GetShadeBars,
           false,
           null,
           null,
           null,
           null,
           BindingMode.OneWay);

        public static bool GetShadeBars(this CustomContentView view)
            => (bool)view.GetValue(ShadeBarsProperty);

        public static void SetShadeBars(this CustomContentView view, bool value)
            => view.SetValue(ShadeBarsProperty, value);
        #endregion


        #region DisableBars
        public static readonly BindableProperty DisableBarsProperty = BindableProperty<CustomContentView>.CreateAttached<bool>(
          GetDisableBars,
          false,
          null,
          null,
          null,
          null,
          BindingMode.OneWay);

        public static bool GetDisableBars(this CustomContentView view)
            => (bool)view.GetValue(DisableBarsProperty);

        public static void SetDisableBars(this CustomContentView view, bool value)
            => view.SetValue(DisableBarsProperty, value);
        #endregion


        #region GlobalOverlay
        /// <summary>
        /// Like the three header views, GlobalOverlay routes new values through
        /// EmbeddedViewPropertyChanging, so an overlay declared without its own context binds
        /// against the page's context.
        /// </summary>
        public static readonly BindableProperty GlobalOverlayProperty = BindableProperty<CustomContentView>.CreateAttached<View>(
            GetGlobalOverlay,
            default(View),
            null,
            EmbeddedViewPropertyChanging,
            null,
            null,
            BindingMode.OneWay);

        public static View GetGlobalOverlay(this CustomContentView view)
            => (View)view.GetValue(GlobalOverlayProperty);

        public static void SetGlobalOverlay(this CustomContentView view, View value)
            => view.SetValue(GlobalOverlayProperty, value);
        #endregion


        /// <summary>
        /// Gives an embedded view a binding context taken from the page it is attached to. Example:
        /// a page whose BindingContext is an order view model gets a title view with no context,
        /// and that title view's BindingContext becomes the order view model. If the page has no
        /// context, the view is bound to the page itself, so its bindings resolve against the
        /// page's own properties. The old value is not touched and keeps whatever context it had.
        /// </summary>
        static void EmbeddedViewPropertyChanging(CustomContentView bindable, View oldValue, View newValue)
        {
            // A null value, as when the option is cleared, is left alone. So is a view that
            // already carries its own context, which means a context the caller set explicitly is
            // never overwritten here.
            if(newValue is not null && newValue.BindingContext is null)
            {
                // Falls back to the page object itself when the page has no context, so this step
                // never assigns a null context.
                var bindingContext = bindable.BindingContext ?? bindable;
                // The context is assigned once, here. This method does not follow later changes to
                // the page's BindingContext, so unless something else updates it, the view keeps
                // the context it received at this point.
                newValue.BindingContext = bindingContext;
            }
        }
    }
}
