/*
 * Shows a bottom-menu tab whose icon and text color switch between normal and selected looks based
 * on IsActive, and raises QuickShopButtonClicked with the navigation stack carried by the tapped
 * button. The inner container binds to this view, so OnIsActiveChanged refreshes the computed
 * properties through change notifications.
 */
using Food.Definitions.Enums;
using Food.Resources;
using Food.Resources.Services;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;
using JalbeRa.Controls;
using System;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class QuickShopTab : ContentView
{
    #region Fields
    /// <summary>
    /// Defaults to false, so a new tab shows the unselected icon and color until IsActive is set.
    /// </summary>
    public static readonly BindableProperty IsActiveProperty = BindableProperty.Create(nameof(IsActive), typeof(bool), typeof(QuickShopTab), false, BindingMode.OneWay, propertyChanged: OnIsActiveChanged);
    #endregion

    #region Events
    public event EventHandler<NavigationStackEnum> QuickShopButtonClicked;
    #endregion

    #region Properties
    /// <summary>
    /// Resolved again from the global instance on every access.
    /// </summary>
    private static IIconService _iconService => DependencyService.Get<IIconService>(DependencyFetchTarget.GlobalInstance);

    public NavigationStackEnum NavigationStack => NavigationStackEnum.QuickShop;
    public string QuickShopIconSource => !IsActive ? _iconService.Icon_QuickShop : _iconService.Icon_QuickShop_Selected;
    public Color TextColor => !IsActive ? StaticResource.BottomMenuTextColor : StaticResource.BottomMenuTextSelectedColor;
    public bool IsActive
    {
        get => (bool)GetValue(IsActiveProperty);
        set => SetValue(IsActiveProperty, value);
    }
    #endregion

    #region Constructor
    public QuickShopTab()
    {
        InitializeComponent();
        // Only the container binds to this, leaving the view's own BindingContext inherited so
        // IsActive can be bound from outside.
        QuickShopTabContainer.BindingContext = this;
    }
    #endregion

    #region Methods
    private void QuickShopButton_Clicked(object sender, EventArgs e) 
    {
        // Other senders, or parameters that are not NavigationStackEnum, are ignored.
        if (sender is CustomButton button && button.CommandParameter is NavigationStackEnum navigationStack)
        {
            QuickShopButtonClicked?.Invoke(this, navigationStack);
        }
    }
    #endregion

    #region BindableProperty Events
    private static void OnIsActiveChanged(BindableObject bindable, object oldValue, object newValue)
    {
        if (bindable is QuickShopTab component)
        {
            // These properties are computed, so bindings re-read them only after explicit
            // notifications.
            component.OnPropertyChanged(nameof(QuickShopIconSource));
            component.OnPropertyChanged(nameof(TextColor));
        }
    }
    #endregion
}
