using Food.Application.ViewModels.Stores;
using Food.Components.Stores;
using Food.Definitions.Models.Tracking;
using Food.Application.Helpers;
using Food.Helpers;
using Food.Resources;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Components.Offers;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class Store_ProductFinder : CustomContentView
{
    public Store_ProductFinder()
    {
        // A missing preferred store maps to a null UserStore, and the schedule and open-state
        // bindings below all derive from UserStore. All four are one way: these values are read from the user's
        // store, and nothing here may write the user's store back (a TwoWay binding would set the user's preferred
        // store to what the converter gives back, null).
        BindingHelper.SetBinding(this, UserStoreProperty,
            (Store_ProductFinder x) => x.UserCache.User.PreferredStore, store => store == null ? null : new StoreViewModel(store), BindingMode.OneWay);

        // ToList builds the parts once per store change, so the bound list is not rebuilt on each
        // read.
        BindingHelper.SetBinding(this, SchedulePartsProperty,
            (Store_ProductFinder x) => x.UserStore, x => x is null ? [] : StoreScheduleHelper.BuildTodayScheduleTimeParts(x).ToList(), BindingMode.OneWay);

        // Same source as ScheduleParts but a separate call, so this layout gets its own list.
        BindingHelper.SetBinding(this, StoreWithoutProductFinderSchedulePartsProperty,
            (Store_ProductFinder x) => x.UserStore, x => x is null ? [] : StoreScheduleHelper.BuildTodayScheduleTimeParts(x).ToList(), BindingMode.OneWay);

        // Open state is checked against UTC now only when UserStore changes, so it does not flip
        // on its own as opening hours pass while the view stays shown. The user's preferred store as cached has no
        // opening hours: a store without them is not shown as open.
        BindingHelper.SetBinding(this, IsStoreOpenProperty,
            (Store_ProductFinder x) => x.UserStore, x => x?.Schedule is not null && StoreScheduleHelper.IsStoreOpen(x, DateTime.UtcNow), BindingMode.OneWay);

        InitializeComponent();
    }

    #region Services/Caches and props
    public Food.Application.Caches.IUserCache UserCache
    {
        get => _userCache;
    }

    /// <summary>
    /// Resolved from DependencyService on every access, not cached.
    /// </summary>
    private static Application.Caches.IUserCache _userCache => DependencyService.Get<Application.Caches.IUserCache>();

    private static Application.Services.IAppContext _appContext => DependencyService.Get<Application.Services.IAppContext>();

    private static Services.IWebViewService _webviewService => DependencyService.Get<Services.IWebViewService>();

    public bool StoreHasProductFinder
    {
        // False when there is no user or no finder URL, even for the brands the app-context flag
        // admits.
        get => _appContext.IsBranoZoOrSyveLin && !string.IsNullOrEmpty(UserCache.User?.ProductFinderWebviewUrl);
    }

    public string StoreStatusSvgSource
    {
        get => IsStoreOpen ? StaticResource.Icon_Store_Open : StaticResource.Icon_Store_Closed;
    }

    public Color StoreStatusElipseColor
    {
        get => IsStoreOpen ? StaticResource.ProductFinderStoreOpenColor : StaticResource.ProductFinderStoreCloseColor;
    }
    #endregion


    #region Events/Xaml Events
    async void ProductFinderAisleButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Rechecked at click time, and without a finder the tap does nothing.
                if (StoreHasProductFinder)
                {
                    // Recorded before the push, so the intent is tracked even if navigation
                    // throws.
                    _trackingService?.Track(new ActionTrackingModel(GetType(), "product_location_search_intent", "origin", "store locator"));
                    await InnerNavigation.PushAsync(_webviewService.GetProductFinderWebView(), animated: false);
                }
            });
        });
    }
    
    async void StoreNameLinkButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                var storeDetailsView = new StoreDetails
                {
                    Store = new StoreViewModel(_userCache.User?.PreferredStore)
                };

                // Subscribed before the push so the details view can pop itself from the same
                // stack.
                storeDetailsView.GoBackRequested += async () =>
                {
                    await InnerNavigation.PopAsync(animated: false);
                };
                await InnerNavigation.PushAsync(storeDetailsView, animated: false);
            });
        });
    }
    #endregion
}
