/*
 * Shows the coupon point total held by a globally registered coupon cache, and opens the full
 * coupon list when its button is clicked. The constructor binds CouponsPoints one way to the
 * cache's TotalInPoints. The click handler switches to the Offers tab and then pushes
 * AllCouponsView.
 */
#region using

using System;
using System.Linq.Expressions;
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Views.OffersViews;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
using JalbeRa.Helpers;

#endregion

namespace Food.Views.AccountViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CouponsInformation_ThunderBucks : CustomContentView
{
    /// <summary>
    /// This is an expression-bodied property, so the service is looked up on each access and not
    /// stored. GlobalInstance asks for the shared instance.
    /// </summary>
    private static ICouponCache _couponCache => Microsoft.Maui.Controls.DependencyService.Get<ICouponCache>(DependencyFetchTarget.GlobalInstance);
    public ICouponCache CouponCache => _couponCache;
    public CouponsInformation_ThunderBucks()
    {
        // The binding path goes through this view's own CouponCache property, so the displayed
        // value follows TotalInPoints in one direction only.
        BindingHelper.SetBinding<CouponsInformation_ThunderBucks, int>(this, CouponsPointsProperty, x => x.CouponCache.TotalInPoints, BindingMode.OneWay);
        InitializeComponent();
    }

    public string CouponsPoints
    {
        get => (string)GetValue(CouponsPointsProperty);
        set => SetValue(CouponsPointsProperty, value);
    }

    private static readonly BindableProperty CouponsPointsProperty =
      BindableProperty.Create(nameof(CouponsPoints), typeof(string),
                              typeof(CouponsInformation_ThunderBucks),
                              default(string),
                              defaultBindingMode: BindingMode.OneWay);

    private async void ViewCouponsButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The tab switch is awaited first, so the coupon list is pushed only after the
                // Offers tab is active.
                await InnerNavigation.SwitchToTabAsync(NavigationStackEnum.Offers, true);
                await InnerNavigation.PushAsync(new AllCouponsView(), false);
            });
        });
    }
}
