/*
 * Code-behind for a carousel of personalised offer products: it loads the product list into its
 * bound view model and handles each tile's buttons for cart, favourites, varieties and product
 * details. Services are looked up through DependencyService each time they are used. Every handler
 * runs inside HandleExceptionAsync, and every button handler also runs inside UseLockAsync;
 * loading runs inside UseLoadingAsync. Each tile handler reads the product from the sender tile's
 * BindingContext and sends analytics events tagged with the same list name.
 */
using Food.Application.Helpers;
using Food.Application.Services;
using Food.Application.UseCases.NewOffers.OffersViewProductCarousel;
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using Food.Components;
using Food.Definitions.Exceptions;
using Food.Pages;
using Food.Services;
using JalbeRa.Interfaces;

namespace Food.Views.OffersViews.OffersViewProductCarousel;


public partial class OffersViewProductCarouselView
{
    /// <summary>
    /// The default value is a single view model created when this static field initialises, so any
    /// view that never sets the property shares that one instance.
    /// </summary>
    public static readonly BindableProperty OffersViewProductCarouselViewModelProperty =
        BindableProperty.Create(
            "OffersViewProductCarouselViewModel",
            typeof(OffersViewProductCarouselViewModel),
            typeof(OffersViewProductCarouselView),
            new OffersViewProductCarouselViewModel(), BindingMode.OneWay);

    /// <summary>
    /// These service members are expression-bodied, so DependencyService.Get runs again on every
    /// access rather than being cached in a field.
    /// </summary>
    private static IGetPersonalizedFlyers _getPersonalizedFlyers =>
        DependencyService.Get<IGetPersonalizedFlyers>();

    private static IAddProductToCart _addProductToCart =>
        DependencyService.Get<IAddProductToCart>();

    private static IRemoveProductToCart _removeProductToCart =>
        DependencyService.Get<IRemoveProductToCart>();

    private static IUpdateProductToCart _updateProductToCart =>
        DependencyService.Get<IUpdateProductToCart>();

    private static IWebViewService _webviewService =>
        DependencyService.Get<IWebViewService>();

    private static IToggleOffersViewProductInFavourites _toggleProductInFavourites =>
        DependencyService.Get<IToggleOffersViewProductInFavourites>();

    private static IFirebaseTrackingService _trackingService =>
        DependencyService.Get<IFirebaseTrackingService>();

    /// <summary>
    /// List name passed with every tracking call and to the varieties drawer, so analytics can tell
    /// which list an interaction came from.
    /// </summary>
    private string TrackingItemsListName = "offersRecommendedProducts";

    public OffersViewProductCarouselView()
    {
        InitializeComponent();

        // Binding to itself lets the XAML bind straight to this view's own properties, such as
        // OffersViewProductCarouselViewModel.
        BindingContext = this;
    }

    protected override async Task OnCustomAppearing()
    {

        // The initial load passes refresh as false, whereas OnRefreshRequested passes true.
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                await LoadPersonalizedFlyers();
            });
        });
    }

    public OffersViewProductCarouselViewModel OffersViewProductCarouselViewModel
    {
        get => (OffersViewProductCarouselViewModel)GetValue(OffersViewProductCarouselViewModelProperty);
        set => SetValue(OffersViewProductCarouselViewModelProperty, value);
    }

    public async Task OnRefreshRequested()
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                await LoadPersonalizedFlyers(refresh: true);
            });
        });
    }

    /// <summary>
    /// Replaces the whole Products collection with the use case's result, forwarding the refresh
    /// flag, _firstTimeForInstance and the cancellation token.
    /// </summary>
    private async Task LoadPersonalizedFlyers(bool refresh = false) =>
        OffersViewProductCarouselViewModel.Products = await _getPersonalizedFlyers.ExecuteAsync(refresh: refresh,
            firstTimeForInstance: _firstTimeForInstance, _cancellationToken);

    private async void SeeMoreButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Switches to the Purchases tab instead of pushing a new page.
                await InnerNavigation.SwitchToTabAsync(Definitions.Enums.NavigationStackEnum.Purchases, true);
            });
        });
    }

    private async void OtherVarietiesButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The tile raises the event itself; if the sender is not a tile or its
                // BindingContext is not a product, the handler does nothing.
                if (sender is OffersViewProductTile_Carousel element)
                {
                    if (element.BindingContext is OffersViewProductViewModel product)
                    {
                        await InnerNavigation.PushModalAsync(new OffersViewProductVarietiesDrawerView(product, TrackingItemsListName));
                    }
                }
            });
        });
    }

    private async void AddToFavouritesButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                if (sender is OffersViewProductTile_Carousel element)
                {
                    if (element.BindingContext is OffersViewProductViewModel product)
                    {
                        try
                        {
                            // The wishlist event is tracked only if the toggle completes without
                            // throwing.
                            await _toggleProductInFavourites.ExecuteAsync(product, _cancellationToken);

                            _trackingService.TrackAddToWhishlist(GetType(), product, TrackingItemsListName);

                        }
                        catch (MustLogInException)
                        {
                            // A login requirement pushes LoadingPage onto Navigation, not
                            // InnerNavigation.
                            await Navigation.PushAsync(new LoadingPage(true));
                        }
                    }
                }
            });
        });
    }

    private async void AddToCartButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                if (sender is OffersViewProductTile_Carousel element)
                {
                    if (element.BindingContext is OffersViewProductViewModel product)
                    {
                        try
                        {
                            // The use case takes a list, so the single product is wrapped in a
                            // one-item list.
                            await _addProductToCart.ExecuteAsync(new List<OffersViewProductViewModel> { product }, _cancellationToken);
                        }
                        catch (MustLogInException)
                        {
                            await Navigation.PushAsync(new LoadingPage(true));
                        }
                        catch (Exception ex) when (ex is MustCreateCartException || ex is CartException)
                        {
                            // Both cart exceptions open the service and timeslot web view, so the
                            // user can set up a cart before adding again.
                            var webiew = await _webviewService.GetServiceAndTimeslotWebViewAsync();

                            // The web view is pushed directly when InnerNavigation exists;
                            // otherwise it is wrapped in a WebViewPage and pushed on Navigation.
                            if (InnerNavigation != null)
                                await InnerNavigation.PushAsync(webiew, true);
                            else
                                await Navigation.PushAsync(new WebViewPage(webiew), animated: true);
                        }

                        // This call follows the try/catch, so it runs after whichever branch
                        // completed; the starting quantity is passed as 0.
                        _trackingService.TrackAddToCart(GetType(), product, TrackingItemsListName, 0);
                    }
                }
            });
        });
    }

    private async void TileButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                if (sender is OffersViewProductTile_Carousel element)
                {
                    if (element.BindingContext is OffersViewProductViewModel product)
                    {
                        // The detail view is built from the product's URL and name parts before
                        // the selection is tracked and the page is shown.
                        var webiew = await _webviewService.GetProductDetailWebViewAsync(product.DetailsWebViewUrl, product.NameParts);

                        _trackingService.TrackItemSelection(GetType(), product, TrackingItemsListName);

                        // Inner navigation is pushed without animation, while the WebViewPage
                        // fallback is animated.
                        if (InnerNavigation != null)
                            await InnerNavigation.PushAsync(webiew, animated: false);
                        else
                            await Navigation.PushAsync(new WebViewPage(webiew), animated: true);
                    }
                }
            });
        });
    }

    private async void IncrementalInputDecremented_Clicked(object sender, IncrementalInput e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                if (sender is OffersViewProductTile_Carousel element)
                {
                    if (element.BindingContext is OffersViewProductViewModel product)
                    {
                        // The quantity is read before Decrement runs, so the update and tracking
                        // calls receive the value from before this click.
                        var originalQuantity = product.OriginalQuantity;

                        // An in-cart product at its minimum quantity is removed instead of
                        // decremented; in every other case Decrement runs, followed by a cart
                        // update.
                        if (product.IsInCart && product.AtMinimumQuantity)
                        {
                            // Both branches replace product with the use case's returned instance,
                            // so tracking reports the state after the change.
                            product = await _removeProductToCart.ExecuteAsync(product, _cancellationToken);
                        }
                        else
                        {
                            product.Decrement();

                            product = await _updateProductToCart.ExecuteAsync(product, originalQuantity, _cancellationToken);
                        }

                        // Tracked whether the product was removed or only decremented.
                        _trackingService.TrackRemoveFromCart(GetType(), product, originalQuantity, TrackingItemsListName);
                    }
                }
            });
        });
    }

    private async void IncrementalInputIncremented_Clicked(object sender, IncrementalInput e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                if (sender is OffersViewProductTile_Carousel element)
                {
                    if (element.BindingContext is OffersViewProductViewModel product)
                    {
                        var originalQuantity = product.OriginalQuantity;

                        // Products not in the cart are ignored here, so increment only adjusts
                        // existing cart lines.
                        if (product.IsInCart)
                        {
                            product.Increment();

                            // Unlike the decrement path, the result of the update is not assigned,
                            // so tracking uses the locally incremented product together with the
                            // quantity from before the click.
                            await _updateProductToCart.ExecuteAsync(product, originalQuantity, _cancellationToken);

                            _trackingService.TrackAddToCart(GetType(), product, TrackingItemsListName, originalQuantity);
                        }
                    }
                }
            });
        });
    }
}
