/*
 * Carousel product tile: a tap opens the product's detail web view under the control's lock. The
 * quantity stepper moves the view model's quantity by one, then runs the update built by
 * CreateQuantityUpdate, which reaches the cart service only for an in-cart product whose quantity
 * really changed.
 */
using Food.Application.ViewModels.Products;
using Food.Services;
using JalbeRa.Controls;
using ICartService = Food.Application.Services.ICartService;

namespace Food.Components;

public partial class ProductTile_Carousel : CustomContentView
{
    /// <summary>
    /// Resolved from DependencyService on every access, not cached in a field.
    /// </summary>
    private static ICartService _cart => DependencyService.Get<ICartService>();
    private static IWebViewService _webViews => DependencyService.Get<IWebViewService>();

    public ProductViewModel Product
    {
        get => (ProductViewModel)GetValue(ProductProperty);
        set => SetValue(ProductProperty, value);
    }

    public bool IsClickable
    {
        get => (bool)GetValue(IsClickableProperty);
        set => SetValue(IsClickableProperty, value);
    }

    public string TrackingItemsListName
    {
        get => (string)GetValue(TrackingItemsListNameProperty);
        set => SetValue(TrackingItemsListNameProperty, value);
    }

    public string ProductName => Product?.NameParts is { } parts ? string.Join(" ", parts) : string.Empty;

    protected override void OnPropertyChanged(string propertyName = null)
    {
        base.OnPropertyChanged(propertyName);
        // ProductName is computed from Product, so bindings to it are told to refresh whenever
        // Product changes.
        if (propertyName == nameof(Product))
            OnPropertyChanged(nameof(ProductName));
    }

    private async void TileButton_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync(() => UseLockAsync(async () =>
            await InnerNavigation.PushAsync(await _webViews.GetProductDetailWebViewAsync(Product), true)));

    private void QuantityInput_Incremented(object sender, IncrementalInput e) => ChangeQuantity(+1);

    private void QuantityInput_Decremented(object sender, IncrementalInput e) => ChangeQuantity(-1);

    /// <summary>
    /// Changes the quantity of a product in the cart by one and sends it to the cart.
    /// </summary>
    private void ChangeQuantity(int step)
    {
        // The original quantity is captured before the step: 2 becomes 3, the update sees 3 ≠ 2
        // and sends it, while a step that leaves the quantity unchanged sends nothing.
        var update = CreateQuantityUpdate(Product.IncrementalInputModel.Quantity);
        Product.IncrementalInputModel.Quantity += step;
        update();
    }
}
