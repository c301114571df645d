/*
 * Shows one level of an aisle tree, together with a cart item counter. Tapping an aisle button
 * pushes a new AisleView for that child aisle, passing on the same background image, but opens a
 * web view instead when the child has no children. The shop-all button opens the current aisle's
 * web page. The cart button opens the cart web view for a connected user and pushes a loading page
 * otherwise. The counter is read from the cart cache on appearing and again on every cart-update
 * event while the view is shown.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Aisles;
using Food.Definitions.Models.Account;
using Food.Extensions;
using Food.Pages;
using Food.Resources;
using Food.Services;
using Food.Services.Events;
using Food.Views.WebViews;
using JalbeRa.Controls;
using JalbeRa.Definitions.Helpers;
using JalbeRa.Services;

namespace Food.Views.AislesViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class AisleView : CustomContentView
{
    /// <summary>
    /// The "0" default is what the counter shows until the first refresh on appearing.
    /// </summary>
    public static readonly BindableProperty TotalProductCountProperty = BindableProperty.Create(nameof(TotalProductCount), typeof(string), typeof(AisleView), "0");
    public string TotalProductCount
    {
        get => (string)GetValue(TotalProductCountProperty);
        set => SetValue(TotalProductCountProperty, value);
    }

    public ImageSource BackgroundImage { get; }
    public AisleTreeViewModel Vm { get; }

    /// <summary>
    /// Each of these properties calls DependencyService.Get on every access, so no service instance
    /// is kept in a field.
    /// </summary>
    protected static IAppContext _appContext => DependencyService.Get<IAppContext>();
    public IAppContext AppContext => _appContext;

    private static IFeatureTogglesService _featureTogglesService => DependencyService.Get<IFeatureTogglesService>();
    private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    private static IEventsService _events => DependencyService.Get<IEventsService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IWebViewService _webviews => DependencyService.Get<IWebViewService>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    public AisleView(AisleTreeViewModel root, ImageSource backgroundImage)
    {
        BackgroundImage = backgroundImage;
        Vm = root;
        InitializeComponent();
        this.TrackViewLoadingTime();
        // The grid binds to the view itself, so its bindings read Vm, BackgroundImage and
        // TotalProductCount. Vm and BackgroundImage have no change notification, so they are
        // assigned before this line.
        AisleViewGrid.BindingContext = this;
    }

    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            // The handler is attached here and detached in OnCustomDisappearing, so it runs only
            // while the view is shown. The direct call picks up any cart changes made while the
            // view was hidden.
            _events.OnUpdateCart += UpdateTotalProductCount;
            UpdateTotalProductCount();

            var trackerId = InnerNavigation.CurrentStack
                .OfType<AisleView>()
                .Select(x => x.Vm.Name.ToKebabCase().ToLowerInvariant())
                .Take(2);
            _trackingService.TrackAislePage(GetType(), Vm);
        });
        return Task.CompletedTask;
    }

    protected override async Task OnCustomDisappearing()
    {
        await HandleExceptionAsync(async () =>
        {
            _events.OnUpdateCart -= UpdateTotalProductCount;
        });
    }

    /// <summary>
    /// The "{type}" placeholder becomes the aisle name, so an aisle named "Dairy" fills that slot
    /// with "Dairy". The text is rebuilt on each read.
    /// </summary>
    public string FormattedAShopAllButtonText => AislesTextResource.AisleButton_ShopAll.Replace("{type}", Vm.Name);

    private async void AisleButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The id comes from the iteration item attached to the tapped button. A missing or
                // non-string id ends the handler silently, and so does an id that matches no
                // child.
                var aisleId = Metadata.GetIterationObject((BindableObject)sender) as string;
                if (aisleId == null) return;
                var aisle = Vm.Children.FirstOrDefault(x => x.Id == aisleId);
                if (aisle == null) return;

                _trackingService.TrackAisleSelection(this.GetType(), aisle);

                // A null or empty Children list marks a leaf aisle, which opens its web view
                // instead of another level.
                if (aisle.Children?.Any() == true)
                {
                    await InnerNavigation.PushAsync(new AisleView(aisle, BackgroundImage));
                }
                else
                {
                    await InnerNavigation.PushAsync(new WebViewView(aisle.WebViewUrl
                        , _trackingService.GetWebViewAisleSearchResultsTrackingData(aisle)
                        , false, false, false, false, "", false, true, true, false));
                }
            });
        });
    }
    private async void ShopAllButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await InnerNavigation.PushAsync(new WebViewView(Vm.WebViewUrl, _trackingService.GetWebViewTrackingPageIdAisles(Vm)
                    , false, false, false, false, "", false, true, true, false));
            });
        });
    }
    private async void CartButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // A missing user gives a null status to IsConnected. That page is pushed on
                // Navigation, while the cart goes on InnerNavigation.
                if (!(_userCache.User?.AuthenticationStatus).IsConnected())
                {
                    await Navigation.PushAsync(new LoadingPage(true));
                }
                else
                {
                    await InnerNavigation.PushAsync(await _webviews.GetCartWebViewAsync());
                }
            });
        });
    }

    private void UpdateTotalProductCount()
    {
        // The count is turned into a string because the bindable property is typed as string.
        TotalProductCount = _cartCache.TotalProductCount.ToString();
    }
}
