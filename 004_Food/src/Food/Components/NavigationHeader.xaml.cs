/*
 * Shows the cart's product count in a header and routes taps to product search, barcode scanning
 * or the host's cart handler. On appearing it re-subscribes to the cart update event and reads the
 * count from the cart cache; when the platform handler is removed it unsubscribes again. Search
 * and barcode taps run inside HandleExceptionAsync and UseLockAsync, while the cart tap only
 * raises Clicked.
 */
using JalbeRa.Controls;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Definitions.Enums;
using Food.Pages;
using Food.Services.Events;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class NavigationHeader : CustomContentView
{
    public static readonly BindableProperty ChildAutomationIdProperty = BindableProperty.Create(
            nameof(ChildAutomationId),
            typeof(string),
            typeof(NavigationHeader),
            null,
            BindingMode.OneWay);

    /// <summary>
    /// Defaults to "0" so the badge shows zero before the first cart read.
    /// </summary>
    public static readonly BindableProperty TotalProductCountProperty = BindableProperty.Create(
            nameof(TotalProductCount),
            typeof(string),
            typeof(NavigationHeader),
            "0",
            BindingMode.OneWay);

    /// <summary>
    /// Resolved through DependencyService on every access rather than cached in a field.
    /// </summary>
    private static IAppContext _appContext => Microsoft.Maui.Controls.DependencyService.Get<IAppContext>();
    private static IEventsService _events => Microsoft.Maui.Controls.DependencyService.Get<IEventsService>();
    private static ICartCache _cartCache => Microsoft.Maui.Controls.DependencyService.Get<ICartCache>();

    public NavigationHeader()
    {
        InitializeComponent();
        // Scopes the XAML bindings to this view on the inner grid only, leaving the view's own
        // BindingContext as set by its parent.
        NavigationHeaderContentGrid.BindingContext = this;
    }

    /// <summary>
    /// Exposed so the barcode button can bind its visibility to IsValroliaApp.
    /// </summary>
    public IAppContext AppContext => _appContext;

    public event EventHandler Clicked;

    public string TotalProductCount
    {
        get => (string)GetValue(TotalProductCountProperty);
        set => SetValue(TotalProductCountProperty, value);
    }

    public string ChildAutomationId
    {
        get => (string)GetValue(ChildAutomationIdProperty);
        set => SetValue(ChildAutomationIdProperty, value);
    }

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                // Removing before adding keeps exactly one subscription however often the view
                // appears.
                _events.OnUpdateCart -= UpdateTotalProductCount;
                _events.OnUpdateCart += UpdateTotalProductCount;

                UpdateTotalProductCount();
            });
        });
    }

    private async void TriggerSearchButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await InnerNavigation.PushAsync(new Views.ProductViews.SearchView(), NavigationStackEnum.Normal, true);
            });
        });
    }

    private async void TriggerBarCodeSearchButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                if (await Helpers.PermissionHelper<Permissions.Camera>.IsPermissionGrantedAsync())
                {
                    await InnerNavigation.PushAsync(new Views.ProductViews.ScanProductBarCodeView(), false);
                }
                else
                {
                    // Without camera permission the scanner is not opened; an explanatory page is
                    // pushed modally on Navigation instead of InnerNavigation.
                    await Navigation.PushModalAsync(new CameraPermissionRequiredPage());
                }
            });
        });
    }

    private async void CartButton_Clicked(object sender, EventArgs e)
    {
        // The view does no cart navigation itself; subscribers decide what happens.
        Clicked?.Invoke(this, e);
    }

    protected override void OnHandlerChanged()
    {
        base.OnHandlerChanged();
        // A null Handler means the view was detached; the event subscription would otherwise keep
        // this view reachable from the events service.
        if (Handler == null)
        {
            _events.OnUpdateCart -= UpdateTotalProductCount;
        }
    }

    private void UpdateTotalProductCount()
    {
        // The cached integer count is stored as text, e.g. 3 becomes "3".
        TotalProductCount = _cartCache.TotalProductCount.ToString();
    }
}
