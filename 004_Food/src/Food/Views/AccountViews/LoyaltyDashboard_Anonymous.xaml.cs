/*
 * Drives the account dashboard for a signed-out user: it offers login, account creation,
 * favourite-store choice, settings, legal text, the cart and a debug entry. Services are looked up
 * through DependencyService, and the view binds to itself so XAML reads its properties directly.
 * Each time it appears it refreshes the cart count, and it loads stores when _firstTimeForInstance
 * is set. Most handlers run their navigation inside HandleExceptionAsync and UseLockAsync.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Authentication;
using Food.Application.UseCases.Stores;
using Food.Application.ViewModels.Authentication;
using Food.Components;
using Food.Components.Notifications;
using Food.Definitions;
using Food.Definitions.Configs;
using Food.Definitions.Enums;
using Food.Extensions;
using Food.Helpers;
using Food.Pages;
using Food.Pages.DebugPages;
using Food.Pages.Stores;
using Food.Resources;
using Food.Services;
using Food.Services.EnvironmentConfigs;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Services;

namespace Food.Views.AccountViews;

public partial class LoyaltyDashboard_Anonymous : CustomContentView
{
    /// <summary>
    /// The default of "0" is what the bound text shows until UpdateTotalProductCount first runs.
    /// </summary>
    public static readonly BindableProperty TotalProductCountProperty = BindableProperty.Create(nameof(TotalProductCount), typeof(string), typeof(LoyaltyDashboard_Anonymous), "0");
    public string TotalProductCount
    {
        get => (string)GetValue(TotalProductCountProperty);
        set => SetValue(TotalProductCountProperty, value);
    }

    /// <summary>
    /// Each of these expression-bodied properties calls DependencyService.Get on every access
    /// instead of keeping one instance.
    /// </summary>
    private static IAuthenticationService _authentication => DependencyService.Get<IAuthenticationService>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
    private static ISignUp _signUp => DependencyService.Get<ISignUp>();
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    private static IAppVersionService _appVersion => DependencyService.Get<IAppVersionService>();
    private static ILoadStores _loadStores => DependencyService.Get<ILoadStores>();
    private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    private static IFeatureTogglesService _featureTogglesService => DependencyService.Get<IFeatureTogglesService>();

    /// <summary>
    /// These public wrappers exist so XAML bindings can reach the services, because BindingContext
    /// is this view.
    /// </summary>
    public IAppContext AppContext => _appContext;
    public ITranslateService TranslateService => _translateService;
    public NavigationBarVisibilityEnum NavigationBarVisibility { get; }
    public IEnvironmentConfigsService EnvConfigs => _env;
    /// <summary>
    /// The version is read from the service on every get, not stored.
    /// </summary>
    public string AppVersion => _appVersion.GetDisplayVersion();

    public LoyaltyDashboard_Anonymous()
    {
		// The bar is shown only when EnableEcomm is on, and the value is set once here because the
		// property has no setter.
		NavigationBarVisibility = _env.EnableEcomm ? NavigationBarVisibilityEnum.Always : NavigationBarVisibilityEnum.Hidden;

		InitializeComponent();
        // A debug build shows the debug menu's item, as MaintenancePage shows its button.
        DebugShelfItem.IsVisible = MasterPage.ShowDebugButton;
        this.TrackViewLoadingTime();
		// The binding context is set last, after the controls exist and NavigationBarVisibility
		// already holds its value.
		BindingContext = this;
    }

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            // The count is refreshed on every appearance, so returning from another page picks up
            // cart changes.
            UpdateTotalProductCount();

            if (_firstTimeForInstance)
            {
                await UseLoadingAsync(async () =>
                {
                    await _loadStores.ExecuteAsync(_cancellationToken);
                });
            }
        });
    }

    private async void FavouriteStore_Clicked(object sender, EventArgs e)
    {
		await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // StoreSelectionPage receives this source, and the handler waits on tcs.Task until
                // that page completes it.
                var tcs = new TaskCompletionSource<bool>();
                await Navigation.PushAsync(new StoreSelectionPage(tcs, false, true));
                var storeSelected = await tcs.Task;
            });
        });
    }

    private async void SettingsShelfItem_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The false argument pushes the settings view without animation.
                await InnerNavigation.PushAsync(new AppSettingsView(), false);
            });
        });
    }

    private async void LegalShelfItem_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await InnerNavigation.PushAsync(new LegalMentions(), false);
            });
        });
    }

    private async void LoginButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Login pushes a LoadingPage created with true, the same page the cart button
                // opens.
                await Navigation.PushAsync(new LoadingPage(true));
            });
        });
    }

    private async void CreateAccountButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The await using disposes the indicator when this block ends, whether sign-up
                // succeeds or throws.
                await using var indicator = await ((CustomButton)sender).UseIndicatorAsync(CreateAccountActivityIndicator);

                var result = await _signUp.ExecuteAsync(new (), this.GetType());

                // Only an authenticated result continues, and IsNewUser lets the post-auth step
                // tell new accounts from existing ones.
                if (result.IsAuthenticated)
                {
                    await AuthenticationHelper.HandlePostAuthAsync(Navigation, result.IsNewUser); 
                }
            });
        });
    }

    private async void CartButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await Navigation.PushAsync(new LoadingPage(true));
            });
        });
    }

    private void UpdateTotalProductCount()
    {
        // The cache count is turned into a string to match the type of the bindable property.
        TotalProductCount = _cartCache.TotalProductCount.ToString();
    }

    private void DebugButton_Clicked(object sender, EventArgs e)
    {
        // This push is neither awaited nor wrapped in the lock or exception handling the other
        // handlers use.
        Navigation.PushAsync(new DebugPage());
    }
}
