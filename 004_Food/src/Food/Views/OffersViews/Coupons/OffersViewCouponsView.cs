/*
 * Shows a coupon and ad section whose view model comes from a coupon use case, loaded when the
 * view appears or on a forced refresh. From it the user can clip or unclip single coupons, clip
 * all, open the full coupon list, reveal more coupons and follow ad links. Services are fetched
 * from DependencyService on each access, not stored. Each event handler runs inside the base
 * class's exception wrapper, and most also inside its loading or lock wrapper. Each load replaces
 * the bound view model, so later handlers act on whichever instance is current.
 */
using System.Threading.Tasks;
using FFImageLoading.Maui;
using Food.Application.Services;
using Food.Application.UseCases.Coupons;
using Food.Application.UseCases.NewOffers.Coupons;
using Food.Application.ViewModels.Coupons;
using Food.Components;
using Food.Definitions.Enums;
using Food.Definitions.Repositories;
using Food.Services;
using Microsoft.Maui.ApplicationModel;
using JalbeRa.Controls;


namespace Food.Views.OffersViews.Coupons;

public partial class OffersViewCouponsView : CustomContentView
{
    #region Properties

    /// <summary>
    /// Resolved again on every read, because the getter calls DependencyService each time.
    /// </summary>
    private static IGetOffersViewCoupons _getOffersViewCoupons { get => DependencyService.Get<IGetOffersViewCoupons>(); }

    /// <summary>
    /// This default instance is created once with the static field, so every view shares it until
    /// the first load assigns a view model of its own.
    /// </summary>
    public static readonly BindableProperty OffersViewCouponsViewModelProperty = BindableProperty.Create(
        nameof(OffersViewCouponsViewModel),
        typeof(OffersViewCouponsViewModel),
        typeof(OffersViewCouponsView),
        new OffersViewCouponsViewModel(),
        BindingMode.OneWay);

    public OffersViewCouponsViewModel OffersViewCouponsViewModel
    {
        get
        {
            return (OffersViewCouponsViewModel)GetValue(OffersViewCouponsViewModelProperty);
        }
        set
        {
            SetValue(OffersViewCouponsViewModelProperty, value);
        }
    }

    private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();
    private static IClipCoupon _clipCoupon => DependencyService.Get<IClipCoupon>();
    private static IUnclipCoupon _unclipCoupon => DependencyService.Get<IUnclipCoupon>();
    private static IWebViewService _webviewService => DependencyService.Get<IWebViewService>();
    private static IClipAllCoupons _clipAllCoupons => DependencyService.Get<IClipAllCoupons>();

    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    /// <summary>
    /// Hides the base member so XAML, bound to this view, reaches the app context resolved here.
    /// </summary>
    public new IAppContext AppContext => _appContext;

    #endregion Properties

    #region Constructor

    public OffersViewCouponsView()
    {
        InitializeComponent();
        // The XAML binds to this view's own properties, such as OffersViewCouponsViewModel, not to
        // a separate view model.
        BindingContext = this;
    }

    #endregion Constructor

    #region Appearing

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                await LoadCoupons();
            });
        });
    }

    /// <summary>
    /// Same path as appearing, but forceRefresh is true, so the use case is asked to skip anything
    /// it would reuse.
    /// </summary>
    public async Task OnRefreshRequested()
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                await LoadCoupons(forceRefresh: true);
            });
        });
    }

    #endregion Appearing

    #region Coupon Methods

    private async Task LoadCoupons(bool forceRefresh = false)
    {
        // The first-time flag and the cancellation token come from the base view; assigning the
        // property swaps the whole view model and notifies the bindings.
        OffersViewCouponsViewModel = await _getOffersViewCoupons.ExecuteAsync(_firstTimeForInstance, forceRefresh, _cancellationToken);
    }

    #endregion Coupon Methods

    private async void SeeAllCouponsButton_Clicked(object sender, System.EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The lock keeps a quick double tap from pushing the list page twice.
                await InnerNavigation.PushAsync(new AllCouponsView());
            });
        });
    }

    private async void ClipAllCouponsButton_Clicked(object sender, System.EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () => await ClipAllCoupons());
        });
    }

    private async void CouponTile_Clicked(object sender, System.EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            if (sender is OffersViewLargeCoupon largeCoupon)
                await UseLockAsync(async () => await ClipButton_Clicked(largeCoupon));
        });
    }

    /// <summary>
    /// A coupon that is neither clippable nor in the cart triggers no use case, yet the tutorial
    /// check still runs.
    /// </summary>
    private async Task ClipButton_Clicked(OffersViewLargeCoupon largeCoupon)
    {
        await HandleExceptionAsync(async () =>
        {
            // Adds the coupon to the card, or takes it off when it is already there.
            var coupon = largeCoupon.Coupon;
            if (coupon.CanBeClipped)
            {
                await _clipCoupon.ExecuteAsync(coupon);
                // Only clipping is tracked; unclipping sends no event.
                _trackingService.TrackCouponClip(GetType(), coupon);
            }
            else if (coupon.IsInCart)
            {
                await _unclipCoupon.ExecuteAsync(coupon);
            }

            await HandleExceptionAsync(async () => await TutorialCouponHasBeenClippedAsync());
        });
    }

    private async Task ClipAllCoupons()
    {
        _trackingService.TrackCouponClipAll(GetType());
        await _clipAllCoupons.ExecuteAsync();
        // After the bulk clip, both clip-all buttons are disabled once no coupon is available, for
        // example when AvailableCouponCount drops to 0.
        SetClipAllCouponButton();
        // Raised here by hand so the clipped-count text refreshes after the bulk clip.
        OffersViewCouponsViewModel.RaisePropertyChanged(nameof(OffersViewCouponsViewModel.ClippedOffersCountText));
    }

    private void LoadMoreCouponsButton_Clicked(object sender, System.EventArgs e)
    {
        HandleException(() =>
        {
            UseLock(() =>
            {
                // Hides the button and sets the flag, and nothing here turns them back.
                MoreCoupon.IsVisible = false;
                OffersViewCouponsViewModel.ShowMoreCoupons = true;
            });
        });
    }

    public async Task TutorialCouponHasBeenClippedAsync()
    {
        await HandleExceptionAsync(async () =>
        {
            // The step moves only from HowToClip to HowToRedeem, so later clips leave it and the
            // stored setting untouched.
            if (OffersViewCouponsViewModel.Step == CouponInstructionsStepEnum.HowToClip)
            {
                OffersViewCouponsViewModel.Step = CouponInstructionsStepEnum.HowToRedeem;
                await _appSettings.SetAsync(BoolAppSettingEnum.HomePageLargeCouponHasBeenClipped, value: true);
            }
        });
    }

    private void ImageFailedLoading(object sender, System.EventArgs e)
    {
        HandleException(() =>
        {
            // Runs on the main thread because it edits the bound ad list and the view's
            // visibility.
            MainThread.BeginInvokeOnMainThread(() =>
            {
                var image = sender as CachedImage;
                if (image is not null && image.BindingContext is AdViewModel ad)
                {
                    OffersViewCouponsViewModel.RemoveAd(ad);
                    // Removing the last ad can make the collection invisible, which then hides
                    // this whole view.
                    UpdateCarouselVisibility();
                }
            });
        });
    }

    private async void AdCarousel_Clicked(object sender, System.EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // The pattern matches only a button whose bound ad has a non-null Link; any other tap
            // does nothing.
            if (sender is CustomButton { BindingContext: AdViewModel { Link: { } link } })
                await InnerNavigation.PushAsync(_webviewService.GetAdsWebView(link), true);
        });
    }

    private void UpdateCarouselVisibility()
    {
        IsVisible = OffersViewCouponsViewModel.IsCollectionVisible;
    }

    private void SetClipAllCouponButton()
    {
        bool isEnable = OffersViewCouponsViewModel.AvailableCouponCount > 0;
        ClipAllCouponsButton.IsEnabled = isEnable;
        SecondClipAllCouponsButton.IsEnabled = isEnable;
    }
}
