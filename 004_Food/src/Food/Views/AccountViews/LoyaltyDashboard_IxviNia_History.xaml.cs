/*
 * Code-behind for a loyalty history page: it builds the XAML view, starts load-time tracking,
 * binds the page to itself so markup can reach UserCache, and reports an order-history page view
 * on each custom appearing.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Components.Account.IxviNia;
using Food.Enums;
using Food.Extensions;
using Food.Resources;
using Food.Pages;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Views.AccountViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class LoyaltyDashboard_IxviNia_History
{
    #region " Properties "

    /// <summary>
    /// Expression-bodied, so each access resolves the cache from DependencyService again instead of
    /// storing it.
    /// </summary>
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();
    public IUserCache UserCache => _userCache;
    #endregion

    #region " Construct and Initialise "

    public LoyaltyDashboard_IxviNia_History(LoyaltyDashboard_IxviNia_History_TabEnum initialTab = LoyaltyDashboard_IxviNia_History_TabEnum.Orders)
    {
        InitializeComponent();

        this.TrackViewLoadingTime();

        BindingContext = this;
    }
    #endregion

    #region " Events and Methods "

    protected override Task OnCustomAppearing()
    {
        // Sends the page type and _firstTimeForInstance, with the call run through
        // HandleException.
        HandleException(() => _trackingService.TrackAccountOrderHistoryPage(GetType(), _firstTimeForInstance));

        return Task.CompletedTask;
    }
    #endregion
}
