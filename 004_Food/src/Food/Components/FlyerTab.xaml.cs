/*
 * Bottom-menu tab for the flyer section. Its icon and text color switch between normal and
 * selected variants based on IsActive, and a click raises an event carrying the navigation target.
 * The inner container binds to the control itself, so when IsActive changes, the change callback
 * re-announces FlyerIconSource and TextColor and the XAML bindings re-read them.
 */
using Food.Definitions.Enums;
using Food.Resources;
using Food.Resources.Services;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class FlyerTab
{
    /// <summary>
    /// Resolved through DependencyService on every access rather than cached.
    /// </summary>
    private static IIconService _iconService =>
           DependencyService
               .Get<IIconService>();

    public FlyerTab()
    {
        InitializeComponent();
        // Only the container is bound to this instance, so its children can bind to this control's
        // properties.
        FlyerTabContainer.BindingContext = this;
    }

    public event EventHandler<NavigationStackEnum> FlyerButtonClicked;

    public NavigationStackEnum NavigationStack => NavigationStackEnum.Flyer;

    public string FlyerIconSource
        => !IsActive
            ? _iconService.Icon_Flyer
            : _iconService.Icon_Flyer_Selected;

    public Color TextColor
        => !IsActive
            ? StaticResource.BottomMenuTextColor
            : StaticResource.BottomMenuTextSelectedColor;

    public static readonly BindableProperty IsActiveProperty =
        BindableProperty.Create(
            nameof(IsActive),
            typeof(bool),
            typeof(FlyerTab),
            default(bool),
            BindingMode.OneWay,
            propertyChanged: OnIsActiveChanged);

    public bool IsActive
    {
        get => (bool)GetValue(IsActiveProperty);
        set => SetValue(IsActiveProperty, value);
    }

    private void FlyerButton_Clicked(
        object sender,
        EventArgs e)
    {
        var senderButton =
            sender as CustomButton;

        // The event is raised only when the sender is a CustomButton whose CommandParameter is a
        // NavigationStackEnum; any other click is silently ignored.
        if (senderButton is not null
            && senderButton.CommandParameter is NavigationStackEnum navigationStack)
        {
            FlyerButtonClicked?.Invoke(
                this,
                    navigationStack);
        }
    }
    private static void OnIsActiveChanged(BindableObject bindable, object oldValue, object newValue)
    {
        if (bindable is FlyerTab tab)
        {
            // These computed properties store nothing, so bindings refresh only because they are
            // announced here.
            tab.OnPropertyChanged(nameof(FlyerIconSource));
            tab.OnPropertyChanged(nameof(TextColor));
        }
    }
}
