/*
 * Base class for one bottom-menu tab; a subclass supplies its navigation stack, container and
 * button. A change to IsActive raises notifications for ButtonStyle and ImageButtonStyle, which
 * are computed on read. A click arrives at TabButton_Clicked and raises Clicked with the tab under
 * UseLockAsync, with failures passed to HandleExceptionAsync.
 */
using Food.Definitions.Enums;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;

namespace Food.Components.BottomMenu;

/// <summary>
/// One tab of a brand's bottom menu: a button for its navigation stack, styled as selected while IsActive.
/// </summary>
public abstract class BottomMenuTab : CustomContentView
{
    public static readonly BindableProperty IsActiveProperty = BindableProperty.Create(
        nameof(IsActive), typeof(bool), typeof(BottomMenuTab), false, BindingMode.OneWay,
        propertyChanged: (bindable, _, _) =>
        {
            var tab = (BottomMenuTab)bindable;
            // Both styles store nothing, so these notifications are what make bound buttons
            // restyle.
            tab.OnPropertyChanged(nameof(ButtonStyle));
            tab.OnPropertyChanged(nameof(ImageButtonStyle));
        });

    public event AsyncHandler<BottomMenuTab>? Clicked;

    public abstract NavigationStackEnum NavigationStack { get; }

    protected abstract Grid TabContainer { get; }

    protected abstract CustomButton Button { get; }

    public bool IsActive
    {
        get => (bool)GetValue(IsActiveProperty);
        set => SetValue(IsActiveProperty, value);
    }

    public Style ButtonStyle => IsActive ? StaticStyle.SelectedBottomMenuButton : StaticStyle.BottomMenuButton;

    public Style ImageButtonStyle => IsActive
        ? StaticStyle.SelectedBottomMenuButtonCustomFontImageSource
        : StaticStyle.BottomMenuButtonCustomFontImageSource;

    /// <summary>
    /// async void because it is an event handler; exceptions are routed to HandleExceptionAsync
    /// rather than left unobserved.
    /// </summary>
    protected async void TabButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () => await Clicked.InvokeAsync(this));
        });
    }
}
