/*
 * Shows a bottom drawer listing the varieties of one offer product and handles taps on each
 * variety tile. Varieties load through a use case when the drawer appears, guarded by
 * _firstTimeForInstance. Every tile handler runs inside HandleExceptionAsync and UseLockAsync,
 * takes the product from the tile's BindingContext, calls a use case resolved through
 * DependencyService and reports to the tracking service. A MustLogInException from the cart or
 * favourites use case pushes a LoadingPage. Opening another drawer, a product detail web view or
 * the cart web view closes this drawer afterwards.
 */
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using Food.Application.ViewModels.Offers.OffersViewProductVarietiesDrawer;
using Food.Components;
using JalbeRa.Resources.TranslateService;
using Food.Application.UseCases.NewOffers.OffersViewProductCarousel;
using Food.Definitions.Exceptions;
using Food.Views.WebViews;
using Food.Application.Services;
using Food.Pages;
using Food.Services;

namespace Food.Views.OffersViews.OffersViewProductCarousel
{
    public partial class OffersViewProductVarietiesDrawerView : BottomDrawer
    {
        /// <summary>
        /// The default is one view model instance created when this type initialises and shared as
        /// the default by every drawer until LoadVariantsAsync sets its own value.
        /// </summary>
        public static readonly BindableProperty OffersViewProductVarietiesDrawerViewModelProperty = BindableProperty.Create(nameof(OfferViewProductVarietiesViewModel), typeof(OfferViewProductVarietiesViewModel), typeof(OffersViewProductVarietiesDrawerView), new OfferViewProductVarietiesViewModel());


        /// <summary>
        /// The constructor rejects null, so handlers and LoadVariantsAsync can read Sku and
        /// VariantId without checks.
        /// </summary>
        private readonly OffersViewProductViewModel _product;
        /// <summary>
        /// Passed to variant loading and to every tracking call; the constructor accepts null here.
        /// </summary>
        private readonly string _trackingItemsListName;

        /// <summary>
        /// Each of these is an expression-bodied property, so every access resolves the service
        /// again through DependencyService instead of caching it.
        /// </summary>
        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
        private static IGetOffersViewProductVariants _getProductVariants => DependencyService.Get<IGetOffersViewProductVariants>();
        private static IAddProductToCart _addProductToCart => DependencyService.Get<IAddProductToCart>();
        private static IRemoveProductToCart _removeProductToCart => DependencyService.Get<IRemoveProductToCart>();
        private static IUpdateProductToCart _updateProductToCart => DependencyService.Get<IUpdateProductToCart>();
        private static IWebViewService _webviewService => DependencyService.Get<IWebViewService>();
        private static IToggleOffersViewProductInFavourites _toggleProductInFavourites => DependencyService.Get<IToggleOffersViewProductInFavourites>();
        private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

        public OffersViewProductVarietiesDrawerView(OffersViewProductViewModel product, string trackingItemsListName)
        {
            _product = product ?? throw new ArgumentNullException(nameof(product));
            _trackingItemsListName = trackingItemsListName;

            InitializeComponent();
        }

        protected override async Task OnCustomAppearing()
        {
            await base.OnCustomAppearing();
            await HandleExceptionAsync(async () =>
            {
                // When _firstTimeForInstance is false, nothing is loaded and the view model
                // already bound stays in place.
                if (_firstTimeForInstance)
                    await UseLoadingAsync(async () =>
                    {
                        await LoadVariantsAsync();
                    });
            });
        }

        public OfferViewProductVarietiesViewModel OfferViewProductVarietiesViewModel
        {
            get => (OfferViewProductVarietiesViewModel)GetValue(OffersViewProductVarietiesDrawerViewModelProperty);
            set => SetValue(OffersViewProductVarietiesDrawerViewModelProperty, value);
        }

        private async Task LoadVariantsAsync()
        {
            // Replaces the whole bound view model, so the drawer's bindings refresh to the loaded
            // variants at once.
            OfferViewProductVarietiesViewModel = await _getProductVariants.ExecuteAsync(_product.Sku, _product.VariantId, _trackingItemsListName, _cancellationToken);

            // Runs only if loading succeeded; if ExecuteAsync throws, tracking is skipped and the
            // exception reaches HandleExceptionAsync.
            _trackingService.TrackProductVarietiesPage(GetType(), OfferViewProductVarietiesViewModel.Variants);
        }

        private async void OtherVarietiesButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    // Taps from any other sender, or from a tile bound to another type, are
                    // ignored.
                    if (sender is OffersViewProductTile_Carousel { BindingContext: OffersViewProductViewModel product })
                    {
                        // The new drawer takes its list name from the loaded view model, not from
                        // _trackingItemsListName, and is pushed before this drawer closes.
                        await InnerNavigation.PushModalAsync(new OffersViewProductVarietiesDrawerView(product, OfferViewProductVarietiesViewModel.TrackingItemsListName));

                        await CloseAsync();
                    }
                });
            });
        }

        private async void AddToFavouritesButton_Clicked(object? sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    if (sender is OffersViewProductTile_Carousel { BindingContext: OffersViewProductViewModel product })
                    {
                        try
                        {
                            await _toggleProductInFavourites.ExecuteAsync(product, _cancellationToken);

                            // Tracked after every successful toggle, whichever way it went; a
                            // MustLogInException skips tracking.
                            _trackingService.TrackAddToWhishlist(GetType(), product, _trackingItemsListName);
                        }
                        catch (MustLogInException)
                        {
                            // Unlike the cart handler, the drawer stays open after the sign-in
                            // page is pushed.
                            await Navigation.PushAsync(new LoadingPage(true));
                        }
                    }
                });
            });
        }

        private async void AddToCartButton_Clicked(object? sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    if (sender is OffersViewProductTile_Carousel { BindingContext: OffersViewProductViewModel product })
                    {
                        try
                        {
                            // The single product is wrapped in a one-element collection for the
                            // use case.
                            await _addProductToCart.ExecuteAsync([product], _cancellationToken);
                        }
                        catch (MustLogInException)
                        {
                            await Navigation.PushAsync(new LoadingPage(true));

                            // In this case we close the modal after signing in
                            await CloseAsync();
                        }
                        catch (Exception ex) when (ex is MustCreateCartException || ex is CartException)
                        {
                            // MustCreateCartException and CartException both lead to the service
                            // and timeslot web view.
                            var webView = await _webviewService.GetServiceAndTimeslotWebViewAsync();

                            // With inner navigation the raw web view is pushed; otherwise it is
                            // wrapped in a WebViewPage on the outer stack.
                            if (InnerNavigation is not null)
                                await InnerNavigation.PushAsync(webView, animated: true);
                            else
                                await Navigation.PushAsync(new WebViewPage(webView), animated: true);

                            // In this case we close the modal after redirecting
                            await CloseAsync();
                        }

                        // Runs after a successful add and after either caught branch, with an
                        // original quantity of 0; any other exception skips it and reaches
                        // HandleExceptionAsync.
                        _trackingService.TrackAddToCart(GetType(), product, _trackingItemsListName, 0);
                    }
                });
            });
        }



        private async void TileButton_Clicked(object? sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    if (sender is OffersViewProductTile_Carousel { BindingContext: OffersViewProductViewModel product })
                    {
                        // The detail page is built from the product's own web view URL and name
                        // parts.
                        var webView = await _webviewService.GetProductDetailWebViewAsync(product.DetailsWebViewUrl, product.NameParts);

                        // Tracked before navigating, so the selection is recorded even if the push
                        // fails.
                        _trackingService.TrackItemSelection(GetType(), product, _trackingItemsListName);

                        // The inner push is not animated, while the outer fallback is.
                        if (InnerNavigation is not null)
                            await InnerNavigation.PushAsync(webView, animated: false);
                        else
                            await Navigation.PushAsync(new WebViewPage(webView), animated: true);

                        await CloseAsync();
                    }
                });
            });
        }

        protected async void IncrementalInputDecremented_Clicked(object sender, IncrementalInput e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    if (sender is OffersViewProductTile_Carousel { BindingContext: OffersViewProductViewModel product })
                    {
                        // Read before Decrement changes the quantity, so the update and tracking
                        // get the old value: for a quantity of 3, the update receives the product
                        // at 2 and originalQuantity 3.
                        var originalQuantity = product.OriginalQuantity;

                        // A cart item already at its minimum is removed instead of decremented; a
                        // product not in the cart is decremented whatever its quantity.
                        if (product.IsInCart && product.AtMinimumQuantity)
                            product = await _removeProductToCart.ExecuteAsync(product, _cancellationToken);
                        else
                        {
                            product.Decrement();

                            product = await _updateProductToCart.ExecuteAsync(product, originalQuantity, _cancellationToken);
                        }

                        _trackingService.TrackRemoveFromCart(GetType(), product, originalQuantity, _trackingItemsListName);
                    }
                });
            });
        }

        protected async void IncrementalInputIncremented_Clicked(object sender, IncrementalInput e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    if (sender is OffersViewProductTile_Carousel { BindingContext: OffersViewProductViewModel product })
                    {
                        // As in decrementing, for a quantity of 2 the update receives the product
                        // at 3 and originalQuantity 2.
                        var originalQuantity = product.OriginalQuantity;

                        // Only products already in the cart are incremented; otherwise the tap
                        // does nothing and nothing is tracked.
                        if (product.IsInCart)
                        {
                            product.Increment();

                            product = await _updateProductToCart.ExecuteAsync(product, originalQuantity, _cancellationToken);

                            // Unlike AddToCartButton_Clicked, this passes the real pre-change
                            // quantity instead of 0.
                            _trackingService.TrackAddToCart(GetType(), product, _trackingItemsListName, originalQuantity);
                        }
                    }
                });
            });
        }
    }
}
