using Food.Application.ViewModels.Products;
using Food.Services;
using JalbeRa.Controls;
using ICartService = Food.Application.Services.ICartService;

namespace Food.Components;

/// <summary>
/// The product the full-width tile shows: tapping it opens the product's page; its quantity goes to the cart entry the
/// app knows (one it added), else it is the quantity to add.
/// </summary>
public partial class ProductTile_FullWidth : CustomContentView
{
    private static ICartService _cart => DependencyService.Get<ICartService>();
    private static IWebViewService _webViews => DependencyService.Get<IWebViewService>();

    public static readonly BindableProperty ProductProperty = BindableProperty.Create(
        nameof(Product), typeof(ProductViewModel), typeof(ProductTile_FullWidth), null,
        propertyChanged: (b, _, _) => ((ProductTile_FullWidth)b).OnPropertyChanged(nameof(ProductName)));

    public static readonly BindableProperty IsClickableProperty = BindableProperty.Create(
        nameof(IsClickable), typeof(bool), typeof(ProductTile_FullWidth), true);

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

    public string ProductName => Product?.NameParts is { } parts ? string.Join(" ", parts) : string.Empty;

    /// <summary>
    /// Acts as a tap on the tile.
    /// </summary>
    public void SimulateClick() => TileButton_Clicked(this, EventArgs.Empty);

    private Task UpdateCartQuantityAsync() => _cart.UpdateAsync(Product);

    private async void TileButton_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync(() => UseLockAsync(async () =>
            await InnerNavigation.PushAsync(await _webViews.GetProductDetailWebViewAsync(Product), true)));

    private async void QuantityInput_Incremented(object sender, IncrementalInput e) => await ChangeQuantityAsync(+1);

    private async void QuantityInput_Decremented(object sender, IncrementalInput e) => await ChangeQuantityAsync(-1);

    private async Task ChangeQuantityAsync(int step) =>
        await HandleExceptionAsync(async () =>
        {
            Product.IncrementalInputModel.Quantity += step;
            if (Product.IsInCart && Product.InsertionIndex != null)
                await UseLoadingAsync(UpdateCartQuantityAsync);
        });
}
