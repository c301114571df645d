/*
 * Supplies the bindable data and click handlers for the header of a signed-in non-member. Computed
 * properties read the user cache, app context and environment settings each time they are
 * accessed. A collection of header aisles is filled when EnableEcomm is on. Because computed
 * values raise no change notice on their own, OnCustomAppearing announces the greeting and store
 * type again each time the header appears. Each button handler runs its navigation under the
 * view's lock inside exception handling.
 */
using System.Collections.ObjectModel;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.NewOffers.Header;
using Food.Application.ViewModels.Aisles;
using Food.Definitions.Enums;
using Food.Services;
using Food.Services.EnvironmentConfigs;
using Food.Views.WebViews;
using JalbeRa.Controls;

namespace Food.Views.OffersViews;

/// <summary>
/// What the header of a signed-in user who is not a member shows (greeting, store, aisles) and where its buttons
/// lead.
/// </summary>
public partial class Header_ConnectedNotMember
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    private static IGetHeaderAisles _getHeaderAisles => DependencyService.Get<IGetHeaderAisles>();
    private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();

    /// <summary>
    /// These expose the shared services as instance properties so the header's bindings can reach
    /// them.
    /// </summary>
    public IUserCache UserCache => _userCache;
    public IAppContext AppContext => _appContext;
    public IEnvironmentConfigsService EnvConfigs => _env;

    public ObservableCollection<AisleViewModel> DynamicAisles { get; } = new();

    /// <summary>
    /// A blank or missing first name gives the plain greeting. Otherwise the {firstName}
    /// placeholder in the resource text is replaced by the user's first name.
    /// </summary>
    public string Greeting => string.IsNullOrWhiteSpace(_userCache.User?.FirstName)
        ? Food.Resources.OffersTextResource.Greeting
        : Food.Resources.OffersTextResource.Greeting_FirstName.Replace("{firstName}", _userCache.User.FirstName);

    /// <summary>
    /// The Valrolia banner of the user's store (by its province); the other apps have none.
    /// </summary>
    public FoodStoreEnum StoreType => !_appContext.IsValroliaApp
        ? FoodStoreEnum.Undefined
        : _userCache.User?.PreferredStore?.Province == ProvinceEnum.Ontario ? FoodStoreEnum.ValroliaOntario : FoodStoreEnum.ValroliaQuebec;

    /// <summary>
    /// True only for the BranoZo or SyveLin apps, and only when the user has a non-empty product
    /// finder address.
    /// </summary>
    public bool ShowProductFinderButton => _appContext.IsBranoZoOrSyveLin && !string.IsNullOrEmpty(_userCache.User?.ProductFinderWebviewUrl);

    /// <summary>
    /// A top margin of 16 when EnableEcomm is on, and 0 otherwise.
    /// </summary>
    public Thickness AislesScrollViewMargin => new(0, _env.EnableEcomm ? 16 : 0, 0, 0);

    /// <summary>
    /// Read from CartIndicator's current layout position, so it only has a useful value once the
    /// header has been laid out.
    /// </summary>
    public double CartIndicatorOffsetY => CartIndicator.Y;

    protected override async Task OnCustomAppearing()
    {
        // These are raised by hand because they are computed from the cache, which may have
        // changed since the last appearing. ShowProductFinderButton gets no such notice here.
        OnPropertyChanged(nameof(Greeting));
        OnPropertyChanged(nameof(StoreType));
        // Without EnableEcomm the header aisles are never loaded, and DynamicAisles keeps whatever
        // it held.
        if (!_env.EnableEcomm)
            return;

        await UseLoadingAsync(async () =>
        {
            var aisles = await _getHeaderAisles.ExecuteAsync(_cancellationToken);
            await UseMainThreadAsync(() =>
            {
                // The collection is cleared before refilling, so each appearing replaces the
                // aisles instead of appending to them.
                DynamicAisles.Clear();
                foreach (var aisle in aisles)
                    DynamicAisles.Add(aisle);
            });
        });
    }

    private async void GoToAccountButton_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.SwitchToTabAsync(NavigationStackEnum.Account)));

    private async void MyCouponsAisleButton_Clicked(AisleButton button) =>
        await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.PushModalAsync(new MyCouponsBottomDrawer())));

    /// <summary>
    /// Switches to the account tab's loyalty stack instead of pushing a page on the current stack.
    /// </summary>
    private async void AisleButton_IxviNiaRewards_Clicked(AisleButton button) =>
        await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.SwitchToTabAsync(NavigationStackEnum.Account_Loyalty)));

    private async void ProductFinderAisleButton_Clicked(AisleButton button) =>
        await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.PushAsync(_webViewService.GetProductFinderWebView(), true)));

    private async void Aisle_Clicked(AisleButton button)
    {
        await HandleExceptionAsync(() => UseLockAsync(async () =>
        {
            // A tap whose button carries no AisleViewModel in its metadata does nothing. Otherwise
            // the web view is built from the aisle's address and name.
            if (JalbeRa.Controls.Metadata.GetIterationObject(button) is AisleViewModel aisle)
                await InnerNavigation.PushAsync(new WebViewView(aisle.WebViewUrl, null, true, true, true, true, aisle.Name, false, true, false, false), true);
        }));
    }
}
