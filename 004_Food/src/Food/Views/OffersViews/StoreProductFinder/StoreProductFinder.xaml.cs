/*
 * Loads the user's store product-finder data when the view appears or a refresh is requested, and
 * shows the view only while a user store is set. Both loads run inside exception handling and a
 * loading wrapper. The two button handlers run inside exception handling and a lock wrapper, and
 * push either a product-finder web view or the store's details page onto the inner navigation.
 */
using Food.Application.Services;
using Food.Application.UseCases.NewOffers.StoreProductFinder;
using Food.Application.ViewModels.Offers.StoreProductFinder;
using Food.Services;
using JalbeRa.Controls;

namespace Food.Views.OffersViews.StoreProductFinder;

public partial class StoreProductFinder : CustomContentView
{
    /// <summary>
    /// These are expression-bodied properties, so each access resolves the service again from
    /// DependencyService.
    /// </summary>
    private static IWebViewService _webviewService => DependencyService.Get<IWebViewService>();
    private static IFirebaseTrackingService TrackingService => DependencyService.Get<IFirebaseTrackingService>();
    private static IGetStoreProductFinderInfos _getStoreProductFinderInfos => DependencyService.Get<IGetStoreProductFinderInfos>();

    /// <summary>
    /// The default view model is created once, when the property is registered, so every instance
    /// starts with that same object until a load replaces it.
    /// </summary>
    public static readonly BindableProperty StoreProductFinderViewModelProperty = BindableProperty.Create(nameof(StoreProductFinderViewModel), typeof(StoreProductFinderViewModel), typeof(StoreProductFinder), new StoreProductFinderViewModel(), defaultBindingMode: BindingMode.OneWay);
    
    public StoreProductFinder()
    {
        InitializeComponent();
        // Binding to the view itself lets the XAML bind straight to StoreProductFinderViewModel.
        BindingContext = this;
    }

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () => 
        {
            await UseLoadingAsync(async () =>
            {
                await LoadStoreProductFinderInfos();

            });
        });
    }

    /// <summary>
    /// Runs the same guarded reload as appearing, so a caller can refresh without re-showing the
    /// view.
    /// </summary>
    public async Task OnRefreshRequested()
    {
        await HandleExceptionAsync(async () => 
        {
            await UseLoadingAsync(async () =>
            {
                await LoadStoreProductFinderInfos();

            });
        });
    }

    public StoreProductFinderViewModel StoreProductFinderViewModel
    {
        get => (StoreProductFinderViewModel)GetValue(StoreProductFinderViewModelProperty);
        set => SetValue(StoreProductFinderViewModelProperty, value);
    }

    private async Task LoadStoreProductFinderInfos()
    {
        // Setting the property raises its change notification, so bindings update, but visibility
        // still has to be recomputed afterwards.
        StoreProductFinderViewModel = await _getStoreProductFinderInfos.ExecuteAsync(_cancellationToken);

        UpdateProductFinderVisibility();
    }

    private void UpdateProductFinderVisibility()
    {
        IsVisible = StoreProductFinderViewModel.UserStore != null;
    }

    private async void ProductFinderAisleButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () => 
        {
            await UseLockAsync(async () =>
            {
                // Tracking runs before the push, so the selection is recorded even if navigation
                // throws.
                TrackingService.TrackAisleProductLocationSelection(GetType());

                await InnerNavigation.PushAsync(_webviewService.GetProductFinderWebView(), false);
            });
        });
    }

    private async void StoreNameLinkButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () => 
        {
            await UseLockAsync(async () =>
            {
                await InnerNavigation.PushAsync(new Components.Stores.StoreDetails { Store = StoreProductFinderViewModel.UserStore }, false);
            });
        });
    }
}
