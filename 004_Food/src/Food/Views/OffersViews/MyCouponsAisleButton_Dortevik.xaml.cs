/*
 * Gives an aisle button a count of available coupons, kept as a one-way bindable property whose
 * value comes from a binding through the shared coupon cache.
 */
using Food.Application.Caches;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Helpers;

namespace Food.Views.OffersViews
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class MyCouponsAisleButton_Dortevik : AisleButton
    {
        /// <summary>
        /// Starts at 0 until the binding supplies a value, and changes flow only into this
        /// property, never back to the cache.
        /// </summary>
        public static readonly BindableProperty AvailableCouponCountProperty =
            BindableProperty<MyCouponsAisleButton_Dortevik>.Create<int>(x => x.AvailableCouponCount, 0, null, null, null, null, BindingMode.OneWay);

        /// <summary>
        /// Looked up from DependencyService's global instance on every read rather than stored in a
        /// field.
        /// </summary>
        public ICouponCache CouponCache => DependencyService.Get<ICouponCache>(DependencyFetchTarget.GlobalInstance);

        public int AvailableCouponCount
        {
            get => (int)GetValue(AvailableCouponCountProperty);
            set => SetValue(AvailableCouponCountProperty, value);
        }

        public MyCouponsAisleButton_Dortevik()
        {
            // The binding path runs through CouponCache, so the cache's AvailableCouponCount feeds
            // this property. It is set before InitializeComponent.
            BindingHelper.SetBinding<MyCouponsAisleButton_Dortevik, int>(this, AvailableCouponCountProperty, x => x.CouponCache.AvailableCouponCount, BindingMode.OneWay);
            InitializeComponent();
        }
    }
}
