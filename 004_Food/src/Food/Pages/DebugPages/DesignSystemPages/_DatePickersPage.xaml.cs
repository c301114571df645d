/*
 * Shows date pickers bound to one two-way SelectedDate property that the page exposes on itself,
 * so the controls inside the scroll view read and write the same date.
 */
using System.Runtime.CompilerServices;
using Food.Pages;
using Microsoft.Maui;
using Microsoft.Maui.Accessibility;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;
using Microsoft.Maui.Layouts;
using Microsoft.Maui.Devices;
using JalbeRa.Controls;
namespace Food.Pages.DebugPages.DesignSystemPages
{
    [global::Microsoft.Maui.Controls.Xaml.XamlCompilation(global::Microsoft.Maui.Controls.Xaml.XamlCompilationOptions.Compile)]
    public partial class DatePickersPage : BaseComponentPage
    {
        public DatePickersPage()
        {
            InitializeComponent();
            // Binding the scroll view to the page lets its pickers bind to SelectedDate directly.
            // This must follow InitializeComponent, which creates the named scroll view.
            DatePickersPageScrollView.BindingContext = this;
            // Starting at today's date gives every bound picker the same initial value.
            SelectedDate = DateTime.Today;
        }

        public DateTime SelectedDate
        {
            get { return (DateTime)GetValue (DatePickersPage.SelectedDateProperty); }
            set { SetValue (DatePickersPage.SelectedDateProperty, value); }
        }

        /// <summary>
        /// Two-way by default, so a picker bound here without a mode writes its choice back to
        /// SelectedDate.
        /// </summary>
        public static readonly BindableProperty SelectedDateProperty = BindableProperty.Create(nameof(SelectedDate), typeof(DateTime), typeof(DatePickersPage), null, defaultBindingMode: BindingMode.TwoWay, propertyChanged: null);
    }
}
