using Microsoft.Maui.Hosting;
using JalbeRa.Controls;
using JalbeRa.Controls.Popups.PopupPages;
#if !ANDROID
// The custom handlers are Android code; in any other build each control gets MAUI's own handler of its base.
using CustomEntryHandler = Microsoft.Maui.Handlers.EntryHandler;
using CustomButtonHandler = Microsoft.Maui.Handlers.ButtonHandler;
using CustomDatePickerHandler = Microsoft.Maui.Handlers.DatePickerHandler;
using CustomPickerHandler = Microsoft.Maui.Handlers.PickerHandler;
using CustomTimePickerHandler = Microsoft.Maui.Handlers.TimePickerHandler;
using CustomCheckBoxHandler = Microsoft.Maui.Handlers.CheckBoxHandler;
using CustomEditorHandler = Microsoft.Maui.Handlers.EditorHandler;
using CustomScrollViewHandler = Microsoft.Maui.Handlers.ScrollViewHandler;
using CustomSliderHandler = Microsoft.Maui.Handlers.SliderHandler;
using CustomProgressBarHandler = Microsoft.Maui.Handlers.ProgressBarHandler;
using CustomNavigationPageHandler = Microsoft.Maui.Handlers.NavigationViewHandler;
using CustomSearchBarHandler = Microsoft.Maui.Handlers.SearchBarHandler;
using CustomWebViewHandler = Microsoft.Maui.Handlers.WebViewHandler;
using TransparentWebViewHandler = Microsoft.Maui.Handlers.WebViewHandler;
using AdvancedCustomWebViewHandler = Microsoft.Maui.Handlers.WebViewHandler;
using PopupPageHandler = Microsoft.Maui.Handlers.PageHandler;
#endif

namespace JalbeRa
{
    /// <summary>
    /// Maps custom controls to their native handlers; call it from the MAUI builder's
    /// ConfigureMauiHandlers so the controls render with these handlers.
    /// </summary>
    public static class JalbeRaHandlers
    {
        public static void Get(IMauiHandlersCollection handlers)
        {
            handlers.AddHandler<CustomEntry, CustomEntryHandler>();
            handlers.AddHandler<CustomButton, CustomButtonHandler>();
            handlers.AddHandler<CustomDatePicker, CustomDatePickerHandler>();
            handlers.AddHandler<CustomPicker, CustomPickerHandler>();
            handlers.AddHandler<CustomTimePicker, CustomTimePickerHandler>();
            handlers.AddHandler<CustomCheckBox, CustomCheckBoxHandler>();
            handlers.AddHandler<CustomEditor, CustomEditorHandler>();
            handlers.AddHandler<CustomScrollView, CustomScrollViewHandler>();
            handlers.AddHandler<CustomSlider, CustomSliderHandler>();
            handlers.AddHandler<CustomProgressBar, CustomProgressBarHandler>();
            handlers.AddHandler<CustomNavigationPage, CustomNavigationPageHandler>();

            // These three use renderer types rather than handlers, so they are registered through
            // the non-generic Type overload.
#if ANDROID
            handlers.AddHandler(typeof(CustomListView), typeof(CustomListViewRenderer));
            handlers.AddHandler(typeof(CustomViewCell), typeof(CustomViewCellRenderer));
            handlers.AddHandler(typeof(CustomTableView), typeof(CustomTableViewRenderer));
#endif
            
            // CustomProgressBar is already registered above; registering again just keeps the same
            // handler mapping.
            handlers.AddHandler<CustomProgressBar, CustomProgressBarHandler>();
            handlers.AddHandler<CustomSearchBar, CustomSearchBarHandler>();
            handlers.AddHandler<CustomWebView, CustomWebViewHandler>();
            handlers.AddHandler<TransparentWebView, TransparentWebViewHandler>();
            handlers.AddHandler<AdvancedCustomWebView, AdvancedCustomWebViewHandler>();


            // Popup pages need this handler or they render with the default page handler.
            handlers.AddHandler(typeof(PopupPage), typeof(PopupPageHandler));
        }
    }
}
