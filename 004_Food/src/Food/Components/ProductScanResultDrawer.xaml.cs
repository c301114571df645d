/*
 * Shows a scanned product in a bottom drawer. The constructor stores the product and whether one
 * was found before InitializeComponent runs, so the XAML bindings read both values from the start.
 * Swiping down closes the drawer, and tapping it passes the tap on to the product tile.
 */
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Products;
using Microsoft.Maui.Controls.Xaml;
using ZXing;
using ZXing.Net.Maui;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class ProductScanResultDrawer : BottomDrawer
{
    public ProductScanResultDrawer(ProductViewModel product)
    {
        Product = product;
        // This flag is computed only here, so assigning Product later leaves HasProduct unchanged.
        HasProduct = product != null;

        InitializeComponent();
    }

    public static readonly BindableProperty ProductProperty = BindableProperty.Create(nameof(Product), typeof(ProductViewModel), typeof(ProductScanResultDrawer), default(ProductViewModel), BindingMode.TwoWay);
    public ProductViewModel Product
    {
        get => (ProductViewModel)GetValue(ProductProperty);
        set => SetValue(ProductProperty, value);
    }

    public static readonly BindableProperty HasProductProperty = BindableProperty.Create(nameof(HasProduct), typeof(bool), typeof(ProductScanResultDrawer), default(bool), BindingMode.TwoWay);
    public bool HasProduct
    {
        get => (bool)GetValue(HasProductProperty);
        set => SetValue(HasProductProperty, value);
    }

    private async void Container_SwipedDown(object sender, SwipedEventArgs e)
    {
        await CloseAsync();
    }

    private void Container_Tapped(object sender, EventArgs e)
    {
        // If ProductTile is null, the tap does nothing.
        ProductTile?.SimulateClick();
    }
}
