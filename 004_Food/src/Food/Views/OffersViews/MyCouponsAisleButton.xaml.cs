/*
 * A coupon aisle button exposes a coupon count and a background colour. Its constructor binds the
 * count property to a `CouponCache.AvailableCouponCount` path before `InitializeComponent` runs.
 * The colour depends on the user's loyalty program.
 */
using System.Linq.Expressions;
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Resources;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;
using JalbeRa.Helpers;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class MyCouponsAisleButton : AisleButton
{
    /// <summary>
    /// The cache is looked up through `DependencyService` on every access. It is not stored.
    /// </summary>
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    /// <summary>
    /// The count defaults to 0. Its default binding mode is one-way.
    /// </summary>
    public static readonly BindableProperty AvailableCouponCountProperty =
        BindableProperty<MyCouponsAisleButton>.Create<int>(
            x => x.AvailableCouponCount,
            0,
            null,
            null,
            null,
            null,
            BindingMode.OneWay);

    public ICouponCache CouponCache => DependencyService.Get<ICouponCache>();

    public MyCouponsAisleButton()
    {
        this.SetBinding<MyCouponsAisleButton, int>(
            AvailableCouponCountProperty,
            x => x.CouponCache.AvailableCouponCount,
            BindingMode.OneWay);

        InitializeComponent();
    }

    public int AvailableCouponCount
    {
        get => (int) GetValue(AvailableCouponCountProperty);
        set => SetValue(AvailableCouponCountProperty, value);
    }

    public Color ButtonBackgroundColor
    {
        get
        {
            // `Family` maps to purple, and any other program falls through to the MyTastes colour.
            // The value is recomputed on each get, with no change notification.
            return _userCache.LoyaltyProgram switch
            {
                LoyaltyProgramEnum.Family => StaticResource.PrimaryPurpleColor,
                _ => StaticResource.MyTastesColor,
            };
        }
    }
}
