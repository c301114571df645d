/*
 * Shows a cart button with a product count and a lock flag, and re-raises the inner button's tap
 * as its own Clicked event.
 */
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Components;

public partial class CartIndicatorEmbedded : ContentView
{
    public event EventHandler Clicked;

    public CartIndicatorEmbedded()
    {
        InitializeComponent();
        // Binding only the inner grid to this control lets its XAML read TotalProductCount and
        // IsLockInUse, while the view itself keeps the inherited context that outside bindings
        // use.
        CartIndicatorEmbeddedGrid.BindingContext = this;
    }

    /// <summary>
    /// The count is held as text, so callers pass it already formatted; it shows "0" until set.
    /// </summary>
    public static readonly BindableProperty TotalProductCountProperty = BindableProperty.Create(nameof(TotalProductCount),
                                                                                                typeof(string),
                                                                                                typeof(CartIndicatorEmbedded),
                                                                                                defaultValue: "0",
                                                                                                defaultBindingMode: BindingMode.TwoWay);

    public string TotalProductCount
    {
        get => (string)GetValue(TotalProductCountProperty);
        set => SetValue(TotalProductCountProperty, value);
    }

    /// <summary>
    /// No default is given, so it starts false.
    /// </summary>
    public static readonly BindableProperty IsLockInUseProperty = BindableProperty.Create(nameof(IsLockInUse),
                                                                                    typeof(bool),
                                                                                    typeof(CartIndicatorEmbedded),
                                                                                    defaultBindingMode: BindingMode.TwoWay);

    public bool IsLockInUse
    {
        get => (bool)GetValue(IsLockInUseProperty);
        set => SetValue(IsLockInUseProperty, value);
    }

    void CartButton_Clicked(System.Object sender, System.EventArgs e)
    {
        // The sender becomes this indicator rather than the inner button; with no subscribers
        // nothing happens.
        Clicked?.Invoke(this, e);
    }
}
