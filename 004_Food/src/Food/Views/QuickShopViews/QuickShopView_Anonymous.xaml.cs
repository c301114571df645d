/*
 * Shows signed-out users a quick-shop panel with the cart's product count, and sends its login,
 * sign-up and cart buttons into authentication. On appearing it subscribes to the cart-update
 * event and refreshes the count at once. On disappearing it unsubscribes, so appear and disappear
 * calls must pair or handlers pile up. Each button handler runs inside HandleExceptionAsync and
 * UseLockAsync.
 */
using Food.Application.Services;
using Food.Application.UseCases.Authentication;
using Food.Application.ViewModels.Authentication;
using Food.Components;
using Food.Extensions;
using Food.Helpers;
using Food.Pages;
using JalbeRa.Controls;
using System.Threading.Tasks;
using Food.Resources;
using JalbeRa.Converters;
using Food.Services.Events;
using Food.Application.Caches;
using JalbeRa.Services;

namespace Food.Views.QuickShopViews;

public partial class QuickShopView_Anonymous : CustomContentView
{
    #region Properties

    /// <summary>
    /// The default "0" is shown until the first refresh, and the count is stored as a string.
    /// </summary>
    public static readonly BindableProperty TotalProductCountProperty = BindableProperty.Create(nameof(TotalProductCount), typeof(string), typeof(QuickShopView_Anonymous), "0");

    /// <summary>
    /// These services are looked up through DependencyService on every access, not held in fields.
    /// </summary>
    private static ISignUp _signUp => DependencyService.Get<ISignUp>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static IFeatureTogglesService _featureTogglesService => DependencyService.Get<IFeatureTogglesService>();
    private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    private static IEventsService _events => DependencyService.Get<IEventsService>();

    public IAppContext AppContext => _appContext;

    public string TotalProductCount { get => (string)GetValue(TotalProductCountProperty); set => SetValue(TotalProductCountProperty, value); }

    #endregion

    #region Construtors

    public QuickShopView_Anonymous()
	{
		InitializeComponent();
        this.TrackViewLoadingTime();
        // The view is its own binding source, so XAML binds straight to TotalProductCount and
        // AppContext.
        BindingContext = this;
    }

    #endregion

    #region Standard Events

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                // Subscribing before the manual refresh means later cart updates also reach the
                // label.
                _events.OnUpdateCart += UpdateTotalProductCount;
                UpdateTotalProductCount();
                return;
            });
        });
    }

    protected override async Task OnCustomDisappearing()
    {
        await HandleExceptionAsync(async () =>
        {
            _events.OnUpdateCart -= UpdateTotalProductCount;
        });
    }

    #endregion

    #region Standard Event Methods

    private async void LoginButton_Clicked(object sender, EventArgs e) => await HandleExceptionAsync(async () =>
    {
        await UseLockAsync(async () => await Navigation.PushAsync(new LoadingPage(isLoginPrompt: true)));
    });

    private async void CreateAccountButton_Clicked(object sender, EventArgs e) => await HandleExceptionAsync(async () =>
    {
        await UseLockAsync(async () =>
        {
            // Create new scope
            await using var activityIndicator = await ((CustomButton)sender).UseIndicatorAsync(CreateAccountActivityIndicator);

            var viewModel = new LoadingViewModel();

            // Sign-up returns an authentication result, and navigation goes on only when
            // IsAuthenticated is true.
            var authResults = await _signUp.ExecuteAsync(viewModel, GetType());

            if (authResults.IsAuthenticated == false)
                return;

            // IsNewUser is passed on so the post-auth step can tell first-time accounts apart.
            await AuthenticationHelper.HandlePostAuthAsync(Navigation, authResults.IsNewUser);
        });
    });

    private async void CartButton_Clicked(object sender, EventArgs e) => await HandleExceptionAsync(async () =>
    {
        // The cart button takes the same path as login: a LoadingPage with isLoginPrompt set to
        // true.
        await UseLockAsync(async () => await Navigation.PushAsync(new LoadingPage(isLoginPrompt: true)));
    });

    /// <summary>
    /// The cart cache's numeric count is turned into text, so 3 becomes "3".
    /// </summary>
    private void UpdateTotalProductCount() => TotalProductCount = _cartCache.TotalProductCount.ToString();

    #endregion
}
