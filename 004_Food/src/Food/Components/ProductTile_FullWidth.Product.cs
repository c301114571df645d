using Food.Application.ViewModels.Products;
using Food.Definitions.Exceptions;
using Food.Pages;
using Food.Services;
using JalbeRa.Controls;
using ICartService = Food.Application.Services.ICartService;

namespace Food.Components;

/// <summary>
/// The product the full-width tile shows: tapping it opens the product's page. Out of insertion mode its button adds it
/// to the cart; in it, its quantity goes to the cart entry the app knows (one it added), else it is the quantity to add
/// (a ticked favourite's).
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

    /// <summary>
    /// As the feed's add: a visitor is asked to sign in, and where there is no cart the shopper chooses a service and a
    /// time slot.
    /// </summary>
    private async void AddToCartButton_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync(() => UseLockAsync(async () =>
        {
            try
            {
                await _cart.AddAsync(Product);
            }
            catch (MustLogInException)
            {
                await Navigation.PushAsync(new LoadingPage(true));
            }
            catch (Exception ex) when (ex is MustCreateCartException || ex is CartException)
            {
                await InnerNavigation.PushAsync(await _webViews.GetServiceAndTimeslotWebViewAsync(), true);
            }
        }));

    private async void QuantityInput_Incremented(object sender, IncrementalInput e) => await ChangeQuantityAsync(+1);

    private async void QuantityInput_Decremented(object sender, IncrementalInput e) => await ChangeQuantityAsync(-1);

    private async Task ChangeQuantityAsync(int step) =>
        await HandleExceptionAsync(async () =>
        {
            var inCart = Product.IsInCart && Product.InsertionIndex != null;
            // At its minimum, the decrement (the bin) takes a known entry out of the cart, as the feed's tile does.
            if (inCart && step < 0 && Product.IncrementalInputModel.AtMinimumQuantity)
                await UseLoadingAsync(() => _cart.RemoveAsync(Product));
            else
            {
                Product.IncrementalInputModel.Quantity += step;
                if (inCart)
                    await UseLoadingAsync(UpdateCartQuantityAsync);
            }
        });
}
