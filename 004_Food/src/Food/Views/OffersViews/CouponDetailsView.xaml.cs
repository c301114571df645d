/*
 * Shows a swipeable set of coupons with a button that clips or unclips the coupon currently in
 * view. The constructor keeps the coupon that was opened. On appearing, the view loads the coupon
 * list through a use case, publishes it as Coupons, and then moves CouponPosition to that coupon's
 * index. Coupons must be assigned before the position so the index refers to the new list. The
 * button acts on CurrentCoupon, whose status also drives the button text.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Converters;
using JalbeRa.Definitions;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Helpers;
using Food.Application.Services;
using Food.Application.UseCases.Coupons;
using Food.Application.UseCases.NewOffers.Coupons;
using Food.Application.ViewModels.Coupons;
using Food.Components;
using Food.Components.Notifications;
using Food.Definitions.Enums;
using Food.Resources;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CouponDetailsView
{
    public static readonly BindableProperty
        CurrentCouponProperty = BindableProperty.Create(nameof(CurrentCoupon), typeof(CouponViewModel), typeof(CouponDetailsView), null, BindingMode.OneWay);
    public static readonly BindableProperty
        ClipButtonTextProperty = BindableProperty.Create(nameof(ClipButtonText), typeof(string), typeof(CouponDetailsView), null, BindingMode.OneWay);
    public static readonly BindableProperty
        CouponPositionProperty = BindableProperty.Create(nameof(CouponPosition), typeof(int), typeof(CouponDetailsView), null, BindingMode.OneWay);
    public static readonly BindableProperty
        CouponsProperty = BindableProperty.Create(nameof(Coupons), typeof(IEnumerable<CouponViewModel>), typeof(CouponDetailsView), null, BindingMode.OneWay);

    /// <summary>
    /// Used only to find the starting position once the list has loaded.
    /// </summary>
    private CouponViewModel _coupon;

    /// <summary>
    /// Each access resolves the service again from DependencyService; no instance is kept on the
    /// view.
    /// </summary>
    private static IClipCoupon _clipCoupon => DependencyService.Get<IClipCoupon>();
    private static IUnclipCoupon _unclipCoupon => DependencyService.Get<IUnclipCoupon>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();
    private static IGetCouponsDetailsList _getCouponsDetailsList => DependencyService.Get<IGetCouponsDetailsList>();

    public CouponDetailsView(CouponViewModel coupon)
    {
        // CurrentCoupon is not set here; the starting coupon is chosen through CouponPosition
        // after the list loads.
        _coupon = coupon;
        // The text is derived from CurrentCoupon.Status, which the carousel fills one way to
        // source as the user swipes. Available and IN_WALLET read as add; every other status reads
        // as remove.
        BindingHelper.SetBinding<CouponDetailsView, CouponStatusEnum, string>(this, ClipButtonTextProperty, x => x.CurrentCoupon.Status, GetClipButtonTextFromStatus, BindingMode.OneWay);
        
        InitializeComponent();
    }

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                // The list comes from the use case, not from the constructor argument, so _coupon
                // is only looked up within it.
                Coupons = GetCoupons();
                var index = Coupons.IndexOf(_coupon);

                // If the coupon is not found or the index is out of range, CouponPosition keeps
                // its previous value, which is 0 on first load.
                if (index >= 0 && index < Coupons.Count())
                {
                    CouponPosition = index;
                }

                // The body has no other await, so this keeps the lambda asynchronous for
                // UseLoadingAsync.
                await Task.CompletedTask;
            });
        });
    }

    public CouponViewModel CurrentCoupon
    {
        get => (CouponViewModel)GetValue(CurrentCouponProperty);
        set => SetValue(CurrentCouponProperty, value);
    }

    public string ClipButtonText
    {
        get => (string)GetValue(ClipButtonTextProperty);
        set => SetValue(ClipButtonTextProperty, value);
    }

    public int CouponPosition
    {
        get => (int)GetValue(CouponPositionProperty);
        set => SetValue(CouponPositionProperty, value);
    }

    public IEnumerable<CouponViewModel> Coupons
    {
        get => (IEnumerable<CouponViewModel>)GetValue(CouponsProperty);
        set => SetValue(CouponsProperty, value);
    }
        
    /// <summary>
    /// Runs the use case synchronously and returns its list unchanged.
    /// </summary>
    private static List<CouponViewModel> GetCoupons()
    {
        return _getCouponsDetailsList.Execute();
    }

    /// <summary>
    /// For example, Clipped maps to the remove text, and Available maps to the add text.
    /// </summary>
    private static string GetClipButtonTextFromStatus(CouponStatusEnum status)
    {
        return status switch
        {
            CouponStatusEnum.Available => OffersTextResource.CouponDetails_AddToMyCard,
            CouponStatusEnum.IN_WALLET => OffersTextResource.CouponDetails_AddToMyCard,
            _ => OffersTextResource.CouponDetails_RemoveFromMyCard
        };
    }

    /// <summary>
    /// Runs as an async void event handler, so errors are routed through HandleExceptionAsync
    /// rather than thrown to the caller.
    /// </summary>
    private async void ClipUnclipButton_Clicked(object sender, System.EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The await using keeps the activity indicator active until the clip or unclip
                // call below finishes.
                await using var handleAsync = await (sender as CustomButton).UseIndicatorAsync(ClipUnclipActivityIndicator);
                // Only Available and Clipped do anything; IN_WALLET and any other status fall
                // through with no call, though the button text still shows add or remove for them.
                switch (CurrentCoupon.Status)
                {
                    case CouponStatusEnum.Available:
                        // Tracking runs before the clip call, so it is recorded even if the clip
                        // then throws.
                        _trackingService.TrackCouponClip(GetType(), CurrentCoupon);
                        await _clipCoupon.ExecuteAsync(CurrentCoupon);
                        break;
                    case CouponStatusEnum.Clipped:
                        // Unclipping sends no tracking event.
                        await _unclipCoupon.ExecuteAsync(CurrentCoupon);
                        break;
                }
            });
        });
    }
}
