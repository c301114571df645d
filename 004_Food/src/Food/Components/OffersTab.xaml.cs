/*
 * Shows an offers tab whose icon and text colour switch between selected and unselected looks as
 * IsActive changes, and reports clicks by raising OffersButtonClicked with the button's navigation
 * stack value. The XAML binds to the view's own computed properties, which are refreshed whenever
 * IsActive changes.
 */
using Food.Definitions.Enums;
using Food.Resources;
using Food.Resources.Services;
using JalbeRa.Controls;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class OffersTab : ContentView
{
    private static IIconService _iconService => DependencyService.Get<IIconService>();

    public OffersTab()
    {
        InitializeComponent();

        // Binding the container to the view itself lets the XAML read OffersIconSource, TextColor
        // and NavigationStack directly.
        OffersTabContainer.BindingContext = this;
    }

    public event EventHandler<NavigationStackEnum>? OffersButtonClicked;

    #region Bindable Properties

    public NavigationStackEnum NavigationStack => NavigationStackEnum.Offers;

    public static readonly BindableProperty IsActiveProperty =
        BindableProperty.Create(nameof(IsActive), typeof(bool), typeof(OffersTab), false,
            BindingMode.OneWay, null, OnIsActiveChanged);

    /// <summary>
    /// Computed on every read with no stored value, so the view only shows the new value after a
    /// PropertyChanged notification.
    /// </summary>
    public string OffersIconSource => IsActive ? _iconService.Icon_Offers_Selected : _iconService.Icon_Offers;

    public Color TextColor => IsActive ? StaticResource.BottomMenuTextSelectedColor : StaticResource.BottomMenuTextColor;

    public bool IsActive
    {
        get => (bool)GetValue(IsActiveProperty);
        set => SetValue(IsActiveProperty, value);
    }

    #endregion


    private void OffersButton_Clicked(object sender, EventArgs e)
    {
        // Clicks from other senders, or with a non-enum CommandParameter, are ignored and raise no
        // event.
        if (sender is CustomButton button && button.CommandParameter is NavigationStackEnum navigationStack)
        {
            OffersButtonClicked?.Invoke(this, navigationStack);
        }
    }

    private static void OnIsActiveChanged(BindableObject bindable, object oldValue, object newValue)
    {
        if (bindable is OffersTab control)
        {
            // Raising PropertyChanged for the two derived properties makes the bindings read them
            // again, using the new IsActive value.
            control.OnPropertyChanged(nameof(OffersIconSource));
            control.OnPropertyChanged(nameof(TextColor));
        }
    }
}
