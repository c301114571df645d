using JalbeRa.Controls;
using Food.Resources;

namespace Food.Components;

public partial class CartIndicatorStandalone : ContentView
{
    /// <summary>
    /// Invokes event when tapped
    /// </summary>
    public event EventHandler Clicked;

    /// <summary>
    /// Constructor that does initialization of the Indicator
    /// </summary>
    public CartIndicatorStandalone()
    {
        // The BindingContext is left alone, so it still comes from the page. The XAML bindings
        // find this control through RelativeSource AncestorType instead.
        InitializeComponent();
    }

    /// <summary>
    /// BindableProperty that represents the TotalProductCount
    /// </summary>
    public static readonly BindableProperty TotalProductCountProperty = BindableProperty.Create(nameof(TotalProductCount),
                                                                                                typeof(string),
                                                                                                typeof(CartIndicatorStandalone),
                                                                                                defaultValue: "0",
                                                                                                defaultBindingMode: BindingMode.TwoWay);

    /// <summary>
    /// Gets and sets the TotalProductCount in the Cart
    /// </summary>
    public string TotalProductCount
    {
        // The badge label shows this string exactly as set, for example "12", with no formatting
        // or range check.
        get => (string)GetValue(TotalProductCountProperty);
        set => SetValue(TotalProductCountProperty, value);
    }

    /// <summary>
    /// BindableProperty that represents a boolean if the cart button ignores input
    /// </summary>
    public static readonly BindableProperty IsLockInUseProperty = BindableProperty.Create(nameof(IsLockInUse),
                                                                                    typeof(bool),
                                                                                    typeof(CartIndicatorStandalone),
                                                                                    defaultBindingMode: BindingMode.TwoWay);

    /// <summary>
    /// Gets and sets if the lock is being used
    /// </summary>
    public bool IsLockInUse
    {
        // This is bound to the inner button's InputTransparent. While it is true, taps pass
        // through the button and CartButton_Clicked does not run.
        get => (bool)GetValue(IsLockInUseProperty);
        set => SetValue(IsLockInUseProperty, value);
    }

    /// <summary>
    /// Handlers receive this indicator as the sender, not the inner CustomButton.
    /// </summary>
    void CartButton_Clicked(object sender, EventArgs e)
    {
        Clicked?.Invoke(this, e);
    }
}
