/*
 * Builds the offers page by pruning sections from its XAML layout according to environment flags,
 * app variant, user membership and authentication status, then keeps the remaining sections fresh.
 * A pull-to-refresh command refreshes the visible sections concurrently and drives IsRefreshing.
 * While the view is loaded, a store-change event refreshes the same sections one after another.
 * Changing DrawUnderSystemBars reapplies the status bars, and UnLockOffersView restores input that
 * the tutorial disabled.
 */
using System.Diagnostics.CodeAnalysis;
using System.Windows.Input;
using Food.Views.OffersViews.Headers;
using Food.Views.OffersViews.Ads;
using Food.Views.OffersViews.Coupons;
using Food.Views.OffersViews.Incentives;
using Food.Views.OffersViews.OffersViewProductCarousel;
using Food.Views.OffersViews.StoreProductFinder;
using JalbeRa.Controls;
using JalbeRa.Enums;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Extensions;
using Food.Services.EnvironmentConfigs;
using Food.Services.Events;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Resources;
using Food.Services;
using Food.Components.Notifications;

namespace Food.Views.OffersViews;

public partial class OffersView : CustomContentView, IHandleStatusBars
{
    #region Constructor

    /// <summary>
    /// Each of these is an expression-bodied property, so every access asks DependencyService again
    /// rather than holding an instance; the code dereferences them with ! and assumes each service
    /// is registered.
    /// </summary>
    private static IEnvironmentConfigsService? _envConfigs => DependencyService.Get<IEnvironmentConfigsService>();
    private static IUserCache? _userCache => DependencyService.Get<IUserCache>();
    private static IAppContext? _appContext => DependencyService.Get<IAppContext>();
    private static IFirebaseTrackingService? TrackingService => DependencyService.Get<IFirebaseTrackingService>();
    private static IEventsService? eventService => DependencyService.Get<IEventsService>();

    public OffersView()
    {
        InitializeComponent();
        
        this.TrackViewLoadingTime();
        
        // While the tutorial is active the whole view ignores touches; UnLockOffersView is what
        // clears this.
        InputTransparent = _userCache!.IsTutorialActive;
        
        // Sections exist in the XAML and are only detached here; the refresh methods test the same
        // flags so detached sections are not refreshed.
        if (!_envConfigs!.EnableEcomm)
        {
          _ = OffersViewVerticalStackLayout.Children.Remove(ProductCarousel);
        }

        if (!_envConfigs.EnableAds)
        {
          _ = OffersViewVerticalStackLayout.Children.Remove(AdCarousel);
        }

        // The shop-online banner stands where the carousel would, in the apps that sell nothing in the app (as in
        // Header_ConnectedNotMember).
        if (!_appContext!.IsBranoZoOrSyveLin || _envConfigs.EnableEcomm)
        {
          _ = OffersViewVerticalStackLayout.Children.Remove(StorePickUp);
        }

        // Only an explicit false removes the coupons; a null user keeps them in the layout,
        // although both refresh paths skip coupons unless IsMember is true.
        if (_userCache.User?.IsMember is false)
        {
          _ = OffersViewVerticalStackLayout.Children.Remove(Coupons);
        }

        // Cases are tried in order, so a status that counts as a member takes the first branch
        // even if it is also connected. For example, a connected non-member keeps
        // IncentiveNotMember and loses only the anonymous incentive.
        switch (_userCache.User?.AuthenticationStatus)
        {
            case var member when member.IsMember():
                _ = OffersViewVerticalStackLayout.Children.Remove(IncentiveAnonymous);
                _ = OffersViewVerticalStackLayout.Children.Remove(IncentiveNotMember);
                // With the removal at 153, the drawer stays only in the Valrolia app for users who
                // are not AuthMember.
                _ = OffersViewContentGrid.Children.Remove(OrderProgressDrawer);
                
                break;
            case var notMember when notMember.IsConnected():
                _ = OffersViewVerticalStackLayout.Children.Remove(IncentiveAnonymous);
                break;
            case AuthenticationStatus.Anonymous:
                _ = OffersViewVerticalStackLayout.Children.Remove(IncentiveAnonymous);
                _ = OffersViewVerticalStackLayout.Children.Remove(IncentiveNotMember);
                break;
        } 
        
        // The finder and the drawer split by app: Valrolia drops the finder and keeps the drawer
        // for non-members, and every other app keeps the finder and drops the drawer.
        if(_appContext!.IsValroliaApp)
            _ = OffersViewVerticalStackLayout.Children.Remove(StoreProductFinder);
        
        if(!_appContext!.IsValroliaApp)
            _ = OffersViewContentGrid.Children.Remove(OrderProgressDrawer);

        // The view is its own binding source, so the XAML can bind RefreshCommand and
        // IsRefreshing.
        BindingContext = this;
        
        RefreshCommand = new Command(async () => await RefreshAllSections());

        Loaded += (_, _) =>
        {
            // Removing the handler before adding it keeps a view that is loaded more than once
            // from subscribing twice; Unloaded detaches it so a view that has left the screen
            // stops reacting to store changes.
            eventService!.OnStoreChanged -= OnStoreChanged;
            eventService!.OnStoreChanged += OnStoreChanged;
        };
        Unloaded += (_, _) => eventService!.OnStoreChanged -= OnStoreChanged;
    }
    
    #endregion

    #region Custom Life Circle

    protected override async Task OnCustomAppearing()
    {
        // The screen-view tracking runs each time the view appears, wrapped by
        // HandleExceptionAsync.
        await HandleExceptionAsync(async () =>
        {
            TrackingService!.TrackMyOffersView(GetType());
        });
    }

    #endregion

    #region Refresh

    public static readonly BindableProperty RefreshCommandProperty = BindableProperty.Create(nameof(RefreshCommand), typeof(ICommand), typeof(OffersView), defaultBindingMode: BindingMode.TwoWay);
    public ICommand RefreshCommand
    {
        get => (ICommand)GetValue(RefreshCommandProperty)!;
        set => SetValue(RefreshCommandProperty, value);
    }
    
     public static readonly BindableProperty IsRefreshingProperty = BindableProperty.Create(nameof(IsRefreshing), typeof(bool), typeof(OffersView), defaultBindingMode: BindingMode.TwoWay);

      public bool IsRefreshing
      {
          get => (bool)GetValue(IsRefreshingProperty)!;
          set => SetValue(IsRefreshingProperty, value);
      }
    /// <summary>
    /// Starts the refresh of every visible section at once and awaits them together; with no
    /// eligible sections the list is empty and WhenAll completes at once.
    /// </summary>
    private async Task RefreshAllSections()
    {
        IsRefreshing = true;
        try
        {
            var tasks = new List<Task>();

            if (OffersViewHeader != null)
                tasks.Add(OffersViewHeader.OnRefreshRequested());
            if (DeliveryNotification != null)
                tasks.Add(DeliveryNotification.InvokeRefreshRequestedAsync());
            if (ProductCarousel != null && _envConfigs!.EnableEcomm)
                tasks.Add(ProductCarousel.OnRefreshRequested());
            if (AdCarousel != null && _envConfigs!.EnableAds)
                tasks.Add(AdCarousel.OnRefreshRequested());
            if (Coupons != null)
            {
                if (_userCache!.User?.IsMember ?? false)
                {
                    tasks.Add(Coupons.OnRefreshRequested());
                }
            }
            // The drawer is refreshed only in the Valrolia app and only when the status is not a
            // member, matching the constructor's removals.
            if (OrderProgressDrawer != null && _appContext!.IsValroliaApp)
                if (!(_userCache!.User?.AuthenticationStatus).IsMember())
                {
                    tasks.Add(OrderProgressDrawer.OnRefreshRequested());
                }
            
            if (StoreProductFinder != null && !_appContext!.IsValroliaApp)
                tasks.Add(StoreProductFinder.OnRefreshRequested());

            // WhenAll waits for every task and then rethrows a failure, and the finally block
            // clears IsRefreshing either way.
            await Task.WhenAll(tasks);
        }
        finally
        {
            IsRefreshing = false;
        }
    }

    #endregion
    
    #region DrawUnderSystemBars

    /// <summary>
    /// The default is true, and any change runs SetupStatusBars from the async property-changed
    /// callback, which nothing awaits.
    /// </summary>
    private static readonly BindableProperty DrawUnderSystemBarsProperty = BindableProperty<OffersView>.Create<bool>(
        x => x.DrawUnderSystemBars, true, async (b, _, v) =>
        {
            await b.SetupStatusBars();
        }, null, null, null, BindingMode.TwoWay);

    public bool DrawUnderSystemBars
    {
        get => (bool)GetValue(DrawUnderSystemBarsProperty)!;
        set => SetValue(DrawUnderSystemBarsProperty, value);
    }

    public async Task SetupStatusBars()
    {
        // Does nothing unless the view is currently apparent; otherwise it applies the offers
        // status-bar and background colours with the default text style.
        if (IsCurrentlyApparent)
            await CustomApp.ConfigureStatusBarsAsync(false, StaticResource.OffersViewStatusBarColor, default(StatusBarTextStyleEnum), StaticResource.OffersViewBackgroundColor);
    }

    #endregion

    #region Events Handler

     /// <summary>
     /// Undoes the tutorial lock from the constructor and passes the unlock on to the master page
     /// when one exists.
     /// </summary>
     public void UnLockOffersView()
     {
         HandleException(() =>
         {
             InputTransparent = false;
             
             App.MasterPage?.UnLockOffersView();
         });
     }

    /// <summary>
    /// Handles the OnStoreChanged event raised by the events service. 
    /// This method refetches and reloads data for all OffersView sections that depend 
    /// on store-specific information, such as store ID.
    /// </summary>
    private async Task OnStoreChanged()
    {
        // The feed of a main page replaced since (a sign-out, a deletion, an expiry) is out of the window: it stays as it is.
        if (Window is null)
            return;

        // Unlike RefreshAllSections, these run one after another in this order and leave
        // IsRefreshing untouched; an exception in one section stops the sections after it.
        if (OffersViewHeader != null)
          await OffersViewHeader.OnRefreshRequested();
        
        if (DeliveryNotification != null)
            await DeliveryNotification.InvokeRefreshRequestedAsync();
        
        if(ProductCarousel != null && _envConfigs!.EnableEcomm)
          await ProductCarousel.OnRefreshRequested();
        
        if(AdCarousel != null && _envConfigs!.EnableAds)
          await AdCarousel.OnRefreshRequested();
        
        if(Coupons != null)
        {
            if (_userCache!.User?.IsMember    ?? false)
            {
                await Coupons.OnRefreshRequested();
            }
        }
          
        // Here the drawer is refreshed in the Valrolia app without the membership check used by
        // RefreshAllSections.
        if(OrderProgressDrawer != null && _appContext!.IsValroliaApp) 
            await OrderProgressDrawer.OnRefreshRequested();
        
        if(StoreProductFinder != null && !_appContext!.IsValroliaApp)
        await StoreProductFinder.OnRefreshRequested();
    }

    #endregion
}
