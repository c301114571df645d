using Food.Services;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.Maui.Graphics;
using JalbeRa.Controls;
using JalbeRa.Extensions;
using JalbeRa.Interfaces;
using Food.Definitions.Enums;

namespace Food.Pages;

using Microsoft.Maui.Controls;

public partial class MasterPage : CustomContentPage, IInnerNavigation, IHandleStatusBars
{
    /// <summary>
    /// This static field is shared by every MasterPage instance, so changing it affects all of
    /// them.
    /// </summary>
    public static double HeaderHeight = 56;

    /// <summary>
    /// The debug menu's button (MaintenancePage) shows in debug builds, as the app's other debug-only code
    /// (#if DEBUG, [Conditional("DEBUG")]); every brand's build configuration is "Prod".
    /// </summary>
    public static bool ShowDebugButton =>
#if DEBUG
        true;
#else
        false;
#endif

    /// <summary>
    /// Every property here defaults to TwoWay, so a binding on any of them also writes changes made
    /// on the page back to its source.
    /// </summary>
    private static readonly BindableProperty HasTitleViewProperty = BindableProperty.Create(
        nameof(HasTitleView),
        typeof(bool),
        typeof(MasterPage),
        defaultValue: false,
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty TitleViewProperty = BindableProperty.Create(
        nameof(TitleView),
        typeof(View),
        typeof(MasterPage),
        defaultValue: null,
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty ToolbarItemsViewProperty = BindableProperty.Create(
        nameof(ToolbarItemsView),
        typeof(View),
        typeof(MasterPage),
        defaultValue: null,
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty HeaderOverlayViewProperty = BindableProperty.Create(
        nameof(HeaderOverlayView),
        typeof(View),
        typeof(MasterPage),
        defaultValue: null,
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty GlobalOverlayViewProperty = BindableProperty.Create(
        nameof(GlobalOverlayView),
        typeof(View),
        typeof(MasterPage),
        defaultValue: null,
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty HasModalsProperty = BindableProperty.Create(
        nameof(HasModals),
        typeof(bool),
        typeof(MasterPage),
        defaultValue: false,
        defaultBindingMode: BindingMode.TwoWay);

    /// <summary>
    /// The callback receives both the old and the new view, and the old one is null on the first
    /// assignment. MAUI raises propertyChanged only when the value actually changes, so assigning
    /// the same view again does not rerun OnCurrentContentViewChanged.
    /// </summary>
    private static readonly BindableProperty CurrentContentViewProperty = BindableProperty.Create(
        nameof(CurrentContentView),
        typeof(CustomContentView),
        typeof(MasterPage),
        defaultValue: null,
        defaultBindingMode: BindingMode.TwoWay, 
        propertyChanged:(m,o,n) => ((MasterPage)m).OnCurrentContentViewChanged((CustomContentView)o,(CustomContentView)n));

    private static readonly BindableProperty IsBackButtonVisibleProperty = BindableProperty.Create(
        nameof(IsBackButtonVisible),
        typeof(bool),
        typeof(MasterPage),
        defaultValue: false,
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty IsBottomMenuVisibleProperty = BindableProperty.Create(
        nameof(IsBottomMenuVisible),
        typeof(bool),
        typeof(MasterPage),
        defaultValue: false,
        defaultBindingMode: BindingMode.TwoWay);

    /// <summary>
    /// Unlike the other flags, this one defaults to true, as IsNavigationBarVisible does.
    /// </summary>
    private static readonly BindableProperty IsBottomMenuEnabledProperty = BindableProperty.Create(
        nameof(IsBottomMenuEnabled),
        typeof(bool),
        typeof(MasterPage),
        defaultValue: true,
        defaultBindingMode: BindingMode.TwoWay);

    /// <summary>
    /// The default is the enum member with value 0. Because the callback fires only on a change,
    /// setting that value at startup does not invoke OnNavigationBarVisibilityChanged.
    /// </summary>
    private static readonly BindableProperty NavigationBarVisibilityProperty = BindableProperty.Create(
        nameof(NavigationBarVisibility),
        typeof(NavigationBarVisibilityEnum),
        typeof(MasterPage),
        defaultValue: default(NavigationBarVisibilityEnum),
        defaultBindingMode: BindingMode.TwoWay, 
        propertyChanged:(m,o,n) => ((MasterPage)m).OnNavigationBarVisibilityChanged((NavigationBarVisibilityEnum)o,(NavigationBarVisibilityEnum)n));

    private static readonly BindableProperty IsNavigationBarVisibleProperty = BindableProperty.Create(
        nameof(IsNavigationBarVisible),
        typeof(bool),
        typeof(MasterPage),
        defaultValue: true,
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty HeaderRowHeightProperty = BindableProperty.Create(
        nameof(HeaderRowHeight),
        typeof(int),
        typeof(MasterPage),
        defaultValue: 0,
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty NavigationBarGridRowProperty = BindableProperty.Create(
        nameof(NavigationBarGridRow),
        typeof(int),
        typeof(MasterPage),
        defaultValue: 0,
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty MiddleHeaderPaddingProperty = BindableProperty.Create(
        nameof(MiddleHeaderPadding),
        typeof(Thickness),
        typeof(MasterPage),
        defaultValue: new Thickness(0),
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty ShadeBarsProperty = BindableProperty.Create(
        nameof(ShadeBars),
        typeof(bool),
        typeof(MasterPage),
        defaultValue: false,
        defaultBindingMode: BindingMode.TwoWay);

    private static readonly BindableProperty DisableBarsProperty = BindableProperty.Create(
        nameof(DisableBars),
        typeof(bool),
        typeof(MasterPage),
        defaultValue: false,
        defaultBindingMode: BindingMode.TwoWay);
    
    /// <summary>
    /// The topmost modal gets the first chance at the back press. Only when HandleBackButtonAsync
    /// returns false is that modal closed. Callers must make sure Modals is not empty, because
    /// Last() throws InvalidOperationException on an empty sequence.
    /// </summary>
    private async Task OnBackButtonTapped()
    {
        if (!await Modals.Last().HandleBackButtonAsync())
        {
            // Count - 1 is the same entry Last() returned, so only the topmost modal is removed
            // and the ones beneath it stay open.
            Modals.RemoveAt(Modals.Count -1);
        }
    }
}
