/*
 * A bottom-menu tab whose XAML container is bound to the tab itself. The icon and text colour are
 * computed from IsActive on each read. When IsActive changes, OnIsActiveChanged raises change
 * notifications for both values so the bound views refresh. A click is passed on as
 * AccountButtonClicked, carrying the button's CommandParameter.
 */
using Food.Definitions.Enums;
using Food.Resources;
using Food.Resources.Services;
using JalbeRa.Controls;

namespace Food.Components;

/// <summary>
/// The account tab of MasterPage's bottom menu, built like its four neighbours.
/// </summary>
[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class AccountTab : ContentView
{
    private static IIconService _iconService => DependencyService.Get<IIconService>();

    public AccountTab()
    {
        InitializeComponent();

        // Only the container gets the tab as context, so bindings outside it keep whatever context
        // the parent gives.
        AccountTabContainer.BindingContext = this;
    }

    public event EventHandler<NavigationStackEnum>? AccountButtonClicked;

    #region Bindable Properties

    public NavigationStackEnum NavigationStack => NavigationStackEnum.Account;

    public static readonly BindableProperty IsActiveProperty =
        BindableProperty.Create(nameof(IsActive), typeof(bool), typeof(AccountTab), false,
            BindingMode.OneWay, null, OnIsActiveChanged);

    /// <summary>
    /// Stores nothing; bound views pick up a new icon only through the notification raised in
    /// OnIsActiveChanged.
    /// </summary>
    public string AccountIconSource => IsActive ? _iconService.Icon_Account_Selected : _iconService.Icon_Account;

    public Color TextColor => IsActive ? StaticResource.BottomMenuTextSelectedColor : StaticResource.BottomMenuTextColor;

    public bool IsActive
    {
        get => (bool)GetValue(IsActiveProperty);
        set => SetValue(IsActiveProperty, value);
    }

    #endregion

    private void AccountButton_Clicked(object sender, EventArgs e)
    {
        // A click from any sender other than a CustomButton whose CommandParameter is a
        // NavigationStackEnum is dropped without raising the event.
        if (sender is CustomButton button && button.CommandParameter is NavigationStackEnum navigationStack)
        {
            AccountButtonClicked?.Invoke(this, navigationStack);
        }
    }

    private static void OnIsActiveChanged(BindableObject bindable, object oldValue, object newValue)
    {
        if (bindable is AccountTab control)
        {
            control.OnPropertyChanged(nameof(AccountIconSource));
            control.OnPropertyChanged(nameof(TextColor));
        }
    }
}
