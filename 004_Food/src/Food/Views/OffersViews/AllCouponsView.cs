/*
 * Lists the member's coupons in two bound collections, available and used, split by each coupon's
 * IsConsumed flag after every load. The first appearing of an instance loads through the coupons
 * use case without forcing a refresh, and every later appearing forces one. The add-all button
 * clips all coupons and then forces a reload. The add-all button and the empty message are driven
 * by the same available count through opposite converters.
 */
using System.Collections.ObjectModel;
using Food.Application.UseCases.Coupons;
using Food.Application.ViewModels.Coupons;
using Food.Components;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Converters;

namespace Food.Views.OffersViews;

/// <summary>
/// All of the member's coupons: the ones still to add (with "add all") and the used ones. A coupon opens its
/// details; its own button adds it to the card or takes it off.
/// </summary>
public class AllCouponsView : CustomContentView
{
    private static IGetCoupons _getCoupons => DependencyService.Get<IGetCoupons>();
    private static IClipAllCoupons _clipAllCoupons => DependencyService.Get<IClipAllCoupons>();

    public AllCouponsView()
    {
        Title = OffersTextResource.AllCoupons_Title;
        BackgroundColor = StaticResource.LightBackgroundColor;

        var addAll = new CustomButton { Style = StaticStyle.MediumPrimaryButtonLight, Text = OffersTextResource.AllCoupons_AddAllCoupons_Button };
        addAll.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(ClipAllAsync));
        // Count on an ObservableCollection raises change notifications, so this visibility follows
        // every Clear and Add.
        addAll.SetBinding(IsVisibleProperty, new Binding($"{nameof(AvailableCoupons)}.Count", source: this, converter: StaticConverters.Truthy));

        var empty = new VerticalStackLayout
        {
            Spacing = 8,
            Children =
            {
                new Label { Style = StaticStyle.H4Label, Text = OffersTextResource.AllCoupons_NoCouponsAvailable_Title },
                new Label { Style = StaticStyle.BodySmall, Text = OffersTextResource.AllCoupons_NoCouponsAvailable_SubtitleCongratulation },
            },
        };
        empty.SetBinding(IsVisibleProperty, new Binding($"{nameof(AvailableCoupons)}.Count", source: this, converter: StaticConverters.Falsy));

        Content = new CustomScrollView
        {
            Content = new VerticalStackLayout
            {
                Padding = new Thickness(16),
                Spacing = 16,
                Children =
                {
                    new Label { Style = StaticStyle.H4Label, Text = OffersTextResource.AllCoupons_AvailableCoupons },
                    addAll,
                    empty,
                    CouponsLayout(nameof(AvailableCoupons)),
                    new Label { Style = StaticStyle.H4Label, Text = OffersTextResource.AllCoupons_UsedCoupons },
                    CouponsLayout(nameof(UsedCoupons)),
                },
            },
        };
    }

    public ObservableCollection<CouponViewModel> AvailableCoupons { get; } = new();

    public ObservableCollection<CouponViewModel> UsedCoupons { get; } = new();

    /// <summary>
    /// The first appearing passes false and each later one passes true, so coming back from a
    /// coupon's details reloads with a refresh.
    /// </summary>
    protected override Task OnCustomAppearing() => UseLoadingAsync(() => LoadAsync(!_firstTimeForInstance));

    private async Task LoadAsync(bool forceRefresh)
    {
        // The first element of the returned tuple is ignored; only the coupon list is used.
        var (_, coupons) = await _getCoupons.ExecuteAsync(forceRefresh);
        await UseMainThreadAsync(() =>
        {
            // Both collections are cleared and refilled on the main thread, so loading twice never
            // duplicates a coupon.
            AvailableCoupons.Clear();
            UsedCoupons.Clear();
            // Example: three coupons with IsConsumed set to false, true and false put two in
            // AvailableCoupons and one in UsedCoupons, each keeping its original order.
            foreach (var coupon in coupons)
                (coupon.IsConsumed ? UsedCoupons : AvailableCoupons).Add(coupon);
        });
    }

    private async Task ClipAllAsync()
    {
        // The reload after clipping is forced, so the lists show the clipped state rather than
        // earlier data.
        await _clipAllCoupons.ExecuteAsync();
        await LoadAsync(true);
    }

    private View CouponsLayout(string source)
    {
        var layout = new VerticalStackLayout { Spacing = 16 };
        // source names one of this view's collection properties and is bound with the view as
        // source, so the layout holds one LargeCoupon per item.
        layout.SetBinding(BindableLayout.ItemsSourceProperty, new Binding(source, source: this));
        BindableLayout.SetItemTemplate(layout, new DataTemplate(() =>
        {
            var coupon = new LargeCoupon { HorizontalOptions = LayoutOptions.Center };
            coupon.SetBinding(LargeCoupon.CouponProperty, new Binding("."));
            // The tapped coupon arrives as the event's second argument and is passed to the
            // details view.
            coupon.Clicked += async (_, model) => await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.PushAsync(new CouponDetailsView(model), true)));
            return coupon;
        }));
        return layout;
    }
}
