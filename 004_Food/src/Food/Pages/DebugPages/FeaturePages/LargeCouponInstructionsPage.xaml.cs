/*
 * Debug page that demonstrates the coupon clipping instructions. When the page appears, it fetches
 * coupons, takes the first clipped one and builds an instructions view plus a clickable, animating
 * large coupon. It then publishes both through the bindable Coupons list. Fetching runs inside the
 * base page's loading and exception wrappers. The coupon's first Clipped event stops its animation
 * and drives the instructions view's clipped transition.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Food.Application.UseCases.Coupons;
using Food.Components;
using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.FeaturePages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class LargeCouponInstructionsPage : CustomContentPage
{
    /// <summary>
    /// Resolved from DependencyService on every access, not cached.
    /// </summary>
    static IGetCoupons _getCoupons => DependencyService.Get<IGetCoupons>();

    public LargeCouponInstructionsPage()
    {
        // Marks the page as loading before the XAML is built, so it starts in a loading state
        // until coupons arrive.
        IsLoading = true;

        InitializeComponent();
        BindingContext = this;
    }

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                var couponList = await _getCoupons.ExecuteAsync(false);
                // First throws if no coupon has Clipped status; that exception surfaces inside
                // HandleExceptionAsync.
                var firstCoupon = couponList.Item2.First(x => x.Status == Food.Definitions.Enums.CouponStatusEnum.Clipped);

                var largeCoupon = new LargeCoupon
                {
                    Coupon = firstCoupon,
                    IsClickable = true,
                    IsAnimating = true
                };

                var couponInstructions = new LargeCouponInstructions();

                async void LargeCoupon_Clipped(Food.Application.ViewModels.Coupons.CouponViewModel _)
                {
                    // Unsubscribing first means only the first Clipped event triggers the
                    // instructions transition.
                    largeCoupon.Clipped -= LargeCoupon_Clipped;
                    largeCoupon.IsAnimating = false;
                    await couponInstructions.CouponHasBeenClippedAsync();
                }

                largeCoupon.Clipped += LargeCoupon_Clipped;

                Coupons = new List<View>
                {
                    couponInstructions,
                    largeCoupon
                };
            });
        });
    }

    /// <summary>
    /// Bindable, so replacing the list in OnCustomAppearing notifies the XAML bindings.
    /// </summary>
    public static readonly BindableProperty CouponsProperty = BindableProperty.Create(nameof(Coupons), typeof(IReadOnlyList<View>), typeof(LargeCouponInstructionsPage));
    public IReadOnlyList<View> Coupons
    {
        get => (IReadOnlyList<View>)GetValue(CouponsProperty);
        set => SetValue(CouponsProperty, value);
    }
}
