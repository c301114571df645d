/*
 * A coupon view that exposes Coupon and IsLockInUse as bindable properties and binds its inner
 * grid to itself, so the XAML inside reads them. The clip button raises Clipped asynchronously and
 * shows AddActivityIndicator while it does. The coupon button raises Clicked.
 */
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Enums;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;

namespace Food.Components
{
    public partial class OffersViewLargeCoupon : ContentView
    {
        public static readonly BindableProperty CouponProperty =
            BindableProperty.Create(nameof(Coupon), typeof(CouponViewModel), typeof(OffersViewLargeCoupon));

        public CouponViewModel Coupon
        {
            get => (CouponViewModel)GetValue(CouponProperty);
            set => SetValue(CouponProperty, value);
        }

        public static readonly BindableProperty IsLockInUseProperty =
            BindableProperty.Create(nameof(IsLockInUse), typeof(bool), typeof(OffersViewLargeCoupon), false);
        public bool IsLockInUse
        {
            get => (bool)GetValue(IsLockInUseProperty);
            set => SetValue(IsLockInUseProperty, value);
        }

        #region Events

        public event AsyncHandler<OffersViewLargeCoupon>? Clipped;

        public event EventHandler? Clicked;

        #endregion

        #region Event Handler

        public OffersViewLargeCoupon()
        {
            InitializeComponent();
            // Only the grid is bound to this, so the view's own BindingContext still comes from
            // the parent page, which can then bind Coupon.
            OffersViewLargeCouponGrid.BindingContext = this;
        }

        private async void ClipButton_Clicked(object sender, EventArgs e)
        {
            // The returned handle is disposed only when the method exits, which is after Clipped
            // has been awaited.
            await using var _ = await ((CustomButton)sender)
                .UseIndicatorAsync(AddActivityIndicator);
            await Clipped.InvokeAsync(this);
        }

        private void CouponButton_Clicked(object sender, EventArgs e)
        {
            // The sender is this view, not the tapped button.
            Clicked?.Invoke(this, e);
        }

        #endregion Event Handler 
    }
}
