/*
 * Loads coupons when the page appears and shows each one as a clickable LargeCoupon view through
 * the bindable Coupons list. On appearing, the coupon use case runs inside the exception and
 * loading wrappers. Each returned coupon view model becomes a LargeCoupon with 16 units of
 * vertical padding and no horizontal padding. Clicking a coupon pushes a details page built from
 * that coupon.
 */
using Food.Application;
using Food.Application.Caches;
using Food.Application.UseCases.Coupons;
using Food.Application.ViewModels.Coupons;
using Food.Components;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.FeaturePages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class LargeCouponsPage : CustomContentPage
{
    /// <summary>
    /// Backs the Coupons property and is registered under the name Coupons, so bindings target that
    /// name.
    /// </summary>
    public static readonly BindableProperty CouponPairsProperty = BindableProperty.Create(
        nameof(Coupons),
        typeof(IReadOnlyList<View>),
        typeof(LargeCouponsPage));

    private static ICouponCache _couponCache => DependencyService.Get<ICouponCache>();

    /// <summary>
    /// Expression-bodied, so the service is looked up again on every access rather than stored.
    /// </summary>
    private static IGetCoupons _getCoupons => DependencyService.Get<IGetCoupons>();

    public LargeCouponsPage()
    {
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
                var horizontalPadding = 0.0;
                var verticalPadding = 16.0;

                var padding = new Thickness(horizontalPadding, verticalPadding);
                var coupons = await _getCoupons.ExecuteAsync(false);

                // A null second tuple item leaves Coupons null; otherwise a new list replaces
                // whatever views were set before.
                Coupons = coupons.Item2?.Select(x =>
                    {
                        var largeCoupon = new LargeCoupon
                        {
                            Coupon = x, Padding = padding,
                            IsClickable = true
                        };
                        largeCoupon.Clicked += CouponClickedHandler;
                        return largeCoupon;
                    })
                    .ToList();
            });
        });
    }

    public IReadOnlyList<View> Coupons
    {
        get => (IReadOnlyList<View>)GetValue(CouponPairsProperty);
        set => SetValue(CouponPairsProperty, value);
    }

    private async void CouponClickedHandler(object a, CouponViewModel coupon)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                var view = new Food.Views.OffersViews.CouponDetailsView(coupon);

                // Each click builds a fresh details view for the clicked coupon and pushes it onto
                // the navigation stack.
                await Navigation.PushAsync(new CouponsDetailsPage(view));
            });
        });
    }
}
