/*
 * Handles the coupon actions in an offers view: clipping every coupon at once, opening a coupon's
 * details, and toggling one coupon between clipped and available. Each handler runs its work
 * through UseLockAsync, and the clip handlers also go through HandleExceptionAsync. After a clip
 * change, the clip-all button and the view model's count texts are refreshed.
 */
using Food.Application.ViewModels.Coupons;
using Food.Components;
using JalbeRa.Controls;
using ZXing;

namespace Food.Views.OffersViews.Coupons;

public partial class OffersViewCouponsView : CustomContentView
{
	private async void ClipAllClicked(object sender, System.EventArgs e)
    {
        await HandleExceptionAsync(() => UseLockAsync(async () =>
		{
            // The top and bottom activity indicators both run until the clip-all call and the
            // button refresh finish.
            await using (await (sender as CustomButton).UseIndicatorAsync(ClipAllTopActivityIndicator))
            await using (await (sender as CustomButton).UseIndicatorAsync(ClipAllBottomActivityIndicator))
            {
                _trackingService.TrackCouponClipAll(GetType());
                await _clipAllCoupons.ExecuteAsync();
                SetClipAllCouponButton();
            }
        }));
    }

    private async void CouponClipTapped(object sender, System.EventArgs e)
    {
        await UseLockAsync(async () =>
        {
            if (sender is OffersViewLargeCoupon largeCoupon)
            {
                await InnerNavigation.PushAsync(new CouponDetailsView(largeCoupon.Coupon), false);
            }
        });
    }

    private async Task CouponClipped(OffersViewLargeCoupon largeCoupon)
    {
        await HandleExceptionAsync(() => UseLockAsync(async () =>
		{
            // Clipped coupons are unclipped and available ones are clipped; any other status
            // changes nothing but still reaches the refresh below.
            switch (largeCoupon.Coupon.Status)
			{
				case Definitions.Enums.CouponStatusEnum.Clipped:
					await _unclipCoupon.ExecuteAsync(largeCoupon.Coupon);
					break;
				case Definitions.Enums.CouponStatusEnum.Available:
					await _clipCoupon.ExecuteAsync(largeCoupon.Coupon);

                    _trackingService.TrackCouponClip(GetType(), largeCoupon.Coupon);

                    // The tutorial step runs only while the tutorial is shown and only for its own
                    // coupon.
                    if (OffersViewCouponsViewModel.ShowCouponTutorial && largeCoupon.Coupon == OffersViewCouponsViewModel.TutorielCoupon)
                    {
                        await TutorialCouponHasBeenClippedAsync();
                    }
					break;
			}

            // Runs after either branch, so the button and texts match the new status.
            SetClipAllCouponButton();
            OffersViewCouponsViewModel.RaisePropertyChanged(nameof(OffersViewCouponsViewModel.ClippedOffersCountText));
            OffersViewCouponsViewModel.RaisePropertyChanged(nameof(OffersViewCouponsViewModel.AvailableCouponsText));
        }));
    }
}
