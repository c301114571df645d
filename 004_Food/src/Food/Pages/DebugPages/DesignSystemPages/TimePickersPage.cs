/*
 * Page that acts as its own binding context and exposes a SelectedTime bindable property, which
 * starts at the current time of day.
 */
using System.Runtime.CompilerServices;
using FFImageLoading.Maui;
using Food.Definitions;
using JalbeRa;
using Color = Microsoft.Maui.Graphics.Color;
namespace Food.Pages.DebugPages.DesignSystemPages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class TimePickersPage : BaseComponentPage
{
    public TimePickersPage()
    {
        InitializeComponent();
        BindingContext = this;
        SelectedTime = DateTime.Now.TimeOfDay;
    }

    /// <summary>
    /// With TwoWay as the default mode, a control bound to SelectedTime writes user changes back
    /// here without each binding having to set a mode.
    /// </summary>
    public static readonly BindableProperty SelectedTimeProperty = BindableProperty.Create(
        nameof(SelectedTime),
        typeof(TimeSpan),
        typeof(TimePickersPage),
        default(TimeSpan),
        BindingMode.TwoWay);

    public TimeSpan SelectedTime
    {
        get { return (TimeSpan)GetValue(SelectedTimeProperty); }
        set { SetValue(SelectedTimeProperty, value); }
    }
}
