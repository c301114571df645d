/*
 * A tab view for the aisles entry of a bottom menu whose icon, text color and box color all follow
 * the bindable IsActive flag. Changing IsActive raises change notifications for those three
 * computed properties, so bindings read them again. A click from a CustomButton carrying a
 * NavigationStackEnum parameter is passed on through AislesButtonClicked.
 */
using Food.Definitions.Enums;
using Food.Resources;
using Food.Resources.Services;
using System.Diagnostics.CodeAnalysis;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Dispatching;
using Microsoft.Maui.Graphics;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;
using JalbeRa.Controls;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class AislesTab : ContentView
{
    #region ReactiveProperties

    public static readonly BindableProperty IsActiveProperty =
        BindableProperty.Create("IsActive", typeof(bool), typeof(AislesTab), false, BindingMode.OneWay, null, OnIsActiveChanged);

    /// <summary>
    /// Looked up from DependencyService on every access, with no cached instance.
    /// </summary>
    private static IIconService _iconService => DependencyService.Get<IIconService>();

    public event EventHandler<NavigationStackEnum> AislesButtonClicked;

    #endregion


    public AislesTab()
    {
        InitializeComponent();

        // Only the container is bound to this instance, so the XAML bindings inside it read the
        // model properties below.
        AislesTabContainer.BindingContext = this;
    }

    #region Model
    public NavigationStackEnum NavigationStack => NavigationStackEnum.Aisles;
    public string AislesIconSource => IsActive ? _iconService.Icon_Aisles_Selected : _iconService.Icon_Aisles;
    public Color TextColor => IsActive ? StaticResource.BottomMenuTextSelectedColor : StaticResource.BottomMenuTextColor;
    public Color BoxViewColor => IsActive ? StaticResource.BottomMenuTextSelectedColor : Colors.Transparent;
    public bool IsActive { get => (bool)GetValue(IsActiveProperty); set => SetValue(IsActiveProperty, value); }
    #endregion

    #region Events
    private void AislesButton_Clicked(object? sender, EventArgs e)
    {
        // Clicks from any other sender, or with a parameter that is not a NavigationStackEnum, are
        // ignored.
        if (sender is CustomButton button && button.CommandParameter is NavigationStackEnum navigateTo)
        {
            AislesButtonClicked?.Invoke(this, navigateTo);
        }
    }
    #endregion

    #region OnChanged
    /// <summary>
    /// The three computed properties have no stored value, so bindings see new values only through
    /// these notifications.
    /// </summary>
    private static void OnIsActiveChanged(BindableObject bindable, object oldValue, object newValue)
    {
        if(bindable is AislesTab component)
        {
            component.OnPropertyChanged(nameof(AislesIconSource));
            component.OnPropertyChanged(nameof(TextColor));
            component.OnPropertyChanged(nameof(BoxViewColor));
        }
    }
    #endregion

}
