/*
 * Shows an account card view that brightens the screen while visible and has a button that opens
 * an AirMiles login web view. The constructor sets the starting tab, then binds
 * FormattedCashRewards one-way to the user cache's available dollar amount before
 * InitializeComponent runs. Appearing records a page view and raises brightness, and disappearing
 * restores it, so the two overrides work as a pair.
 */
using Food.Application.Caches;
using Food.Components.Account;
using Food.Definitions.Models.Tracking;
using Food.Resources;
using Food.Services;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
using JalbeRa.Helpers;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Services;
using System.Linq.Expressions;

namespace Food.Views.AccountViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CardView_AirMiles : CustomContentView
{
    public const int CardTab = 0;
    public const int RewardsTab = 1;

    public bool ShowSection => false;

    /// <summary>
    /// These expression-bodied properties resolve the service from DependencyService on every
    /// access rather than holding one instance.
    /// </summary>
    private static IBrightnessService _brightness => DependencyService.Get<IBrightnessService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();
    private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

    // -- CONSTRUCTOR
    public CardView_AirMiles(int initialTab = CardTab)
    {
        ActiveTab = initialTab;

        // The converter formats the amount with N0 (digit grouping, no decimals) using the
        // translate service as format provider, then puts it in place of the {amount} token. For
        // example, 1234 becomes "1,234" under a comma-grouping culture.
        BindingHelper.SetBinding(this, FormattedCashRewardsProperty,
            (CardView_AirMiles x) => x.UserCache.User.AirMiles_AvailableDollarAmount,
            x => AccountTextResource.AccountOverview_RewardAmount
                .Replace("{amount}", x.ToString("N0", _translateService)),
            BindingMode.OneWay);

        InitializeComponent();
    }

    // -- OVERRIDES
    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            // The null-conditional call skips tracking when no tracking service is set.
            // HandleException handles failures here or in the brightness call, so they are not
            // thrown to the caller.
            _trackingService?.Track(new PageViewTrackingModel(GetType(), "app/my-account/my-card", "My account"));
            _brightness.SetMaxBrightness();
        });
        return Task.CompletedTask;
    }

    protected override Task OnCustomDisappearing()
    {
        HandleException(() =>
        {
            // Undoes the max brightness set on appearing, so leaving the view returns the screen
            // to its earlier level.
            _brightness.RestoreBrightness();
        });
        return Task.CompletedTask;
    }

    // -- PROPERTIES
    public IUserCache UserCache => _userCache;

    public int ActiveTab
    {
        get => (int)GetValue(ActiveTabProperty);
        set => SetValue(ActiveTabProperty, value);
    }
    private static readonly BindableProperty ActiveTabProperty
        = BindableProperty<CardView_AirMiles>.Create<int>(x => x.ActiveTab, CardTab, null, null, null, null, BindingMode.OneWay);
    
    public string FormattedCashRewards
    {
        get => (string)GetValue(FormattedCashRewardsProperty);
        set => SetValue(FormattedCashRewardsProperty, value);
    }
    private static readonly BindableProperty FormattedCashRewardsProperty
        = BindableProperty<CardView_AirMiles>.Create<string>(x => x.FormattedCashRewards, null, null, null, null, null, BindingMode.OneWay);
    
    // -- EVENTS
    private async void DisplayBalancesButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                var webView = await _webViewService.GetAirMilesLoginWebViewAsync();
                await InnerNavigation.PushAsync(webView, true);
            });
        });
    }
}
