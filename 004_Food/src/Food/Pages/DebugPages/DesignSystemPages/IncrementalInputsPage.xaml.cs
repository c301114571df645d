/*
 * Demo page with two incremental inputs, each backed by its own BoundIncrementalInputViewModel
 * stored in a bindable property. The page binds to itself so the markup can reach both view
 * models. Each input's Incremented and Decremented handlers forward to the matching view model.
 */
using Food.Application.ViewModels.Input;
using Food.Components;
using Food.Resources;
using Microsoft.Maui.Controls;

namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class IncrementalInputsPage : BaseComponentPage
{
    /// <summary>
    /// Display formatter passed to both view models; for example 250 becomes "250 g".
    /// </summary>
    private static string FormatGrams(int value) { return $"{value} g"; }

    public IncrementalInputsPage()
    {
        InitializeComponent();

        // Binding to the page itself is what lets the markup bind to QtyVm1 and QtyVm2.
        BindingContext = this;
    }

    /// <summary>
    /// A defaultValueCreator gives each page instance a fresh view model instead of one shared
    /// default object.
    /// </summary>
    public static readonly BindableProperty QtyVm1Property = BindableProperty.Create(nameof(QtyVm1), typeof(BoundIncrementalInputViewModel), typeof(IncrementalInputsPage), defaultValueCreator: (_) => new BoundIncrementalInputViewModel(100, 0, 1500, 100, FormatGrams));
    public BoundIncrementalInputViewModel QtyVm1
    {
        get => (BoundIncrementalInputViewModel)GetValue(QtyVm1Property);
        set => SetValue(QtyVm1Property, value);
    }

    /// <summary>
    /// Ignores both sender and input and only steps the first view model.
    /// </summary>
    private void IncrementalInput1_Decremented(object sender, IncrementalInput input)
    {
        QtyVm1.Decrement();
    }

    private void IncrementalInput1_Incremented(object sender, IncrementalInput input)
    {
        QtyVm1.Increment();
    }

    /// <summary>
    /// Same pattern as QtyVm1, with different constructor arguments.
    /// </summary>
    public static readonly BindableProperty QtyVm2Property = BindableProperty.Create(nameof(QtyVm2), typeof(BoundIncrementalInputViewModel), typeof(IncrementalInputsPage), defaultValueCreator: (_) => new BoundIncrementalInputViewModel(100, 90, 110, 3, FormatGrams));
    public BoundIncrementalInputViewModel QtyVm2
    {
        get => (BoundIncrementalInputViewModel)GetValue(QtyVm2Property);
        set => SetValue(QtyVm2Property, value);
    }

    private void IncrementalInput2_Decremented(object sender, IncrementalInput input)
    {
        QtyVm2.Decrement();
    }

    private void IncrementalInput2_Incremented(object sender, IncrementalInput input)
    {
        QtyVm2.Increment();
    }
}
