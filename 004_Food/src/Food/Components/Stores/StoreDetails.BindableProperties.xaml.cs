/*
 * Declares the bindable state of the StoreDetails view: a binding context typed as StoreViewModel,
 * flags for separator, selection and edit-menu visibility, and a command for toggling selection.
 * Each wrapper property reads and writes through GetValue and SetValue, so XAML bindings and code
 * share one stored value.
 */
using System.ComponentModel;

using Food.Application.ViewModels.Products;
using Food.Application.ViewModels.Stores;

using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

using JalbeRa;
using JalbeRa.Controls;

namespace Food.Components.Stores;

public partial class StoreDetails : CustomContentView
{
    /// <summary>
    /// Hides the inherited property with one typed to StoreViewModel, while the BindingContext
    /// accessors below still store the context through the base property.
    /// </summary>
    public static readonly new BindableProperty BindingContextProperty =
        BindableProperty.Create(nameof(BindingContext), 
            typeof(StoreViewModel), typeof(StoreDetails));

    /// <summary>
    /// Defaults to true and binds two-way, so changes made inside the view flow back to the bound
    /// source.
    /// </summary>
    public static readonly BindableProperty IsSeparatorVisibleProperty =
        BindableProperty.Create(nameof(IsSeparatorVisible),
            typeof(bool), typeof(StoreDetails), true, BindingMode.TwoWay);

    public static readonly BindableProperty IsSelectedProperty =
        BindableProperty.Create(nameof(IsSelected),
            typeof(bool), typeof(StoreDetails), false, BindingMode.TwoWay);

    /// <summary>
    /// Has no default, so the command stays null until it is set or bound.
    /// </summary>
    public static readonly BindableProperty ToggleIsSelectedCommandProperty =
        BindableProperty.Create(nameof(ToggleIsSelectedCommand),
            typeof(Command), typeof(StoreDetails));

    public static readonly BindableProperty IsEditMenuVisibleProperty =
        BindableProperty.Create(nameof(IsEditMenuVisible),
            typeof(bool), typeof(StoreDetails), false, BindingMode.TwoWay);


    public new StoreViewModel? BindingContext
    {
        // The hard cast throws if a context of another type was assigned through the base class.
        get => (StoreViewModel?)base.BindingContext;

        set => base.BindingContext = value;
    }

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    public bool IsSeparatorVisible
    {
        get => (bool)GetValue(IsSeparatorVisibleProperty);

        set => SetValue(IsSeparatorVisibleProperty, value);
    }

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    public bool IsSelected
    {
        get => (bool)GetValue(IsSelectedProperty);

        set => SetValue(IsSelectedProperty, value);
    }

    public Command ToggleIsSelectedCommand
    {
        get => (Command)GetValue(ToggleIsSelectedCommandProperty);

        set => SetValue(ToggleIsSelectedCommandProperty, value);
    }

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    public bool IsEditMenuVisible
    {
        get => (bool)GetValue(IsEditMenuVisibleProperty);

        set => SetValue(IsEditMenuVisibleProperty, value);
    }
}
