/*
 * Exposes the offers screen's state: the latest current order, a list of first ads, grouped ads,
 * coupons and a count of further offers. LatestOrder reads the first of the order store's current
 * orders. A subscription to the store re-raises LatestOrder whenever the store reports that
 * CurrentOrders changed. Setters skip notification when the same instance or value is assigned.
 * Assigning coupons also refreshes the computed coupon text.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using Food.Application.Stores.Orders;
using Food.Application.ViewModels.Coupons;
using Food.Application.ViewModels.Orders;
using Food.Resources;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers;

public class OffersViewViewModel : BaseViewModel
{
    private ObservableCollection<AdViewModel> _firstAds = new();
    /// <summary>
    /// Resolved from DependencyService on every access rather than cached.
    /// </summary>
    private static ITranslateService _translate => DependencyService.Get<ITranslateService>();
    private IReadOnlyList<CouponViewModel> _allCouponViewModels;
    private static IOrderStore _orderStore => DependencyService.Get<IOrderStore>();
    private IReadOnlyList<IReadOnlyList<AdViewModel>> _ads;
    private int _moreOffersCount;

    public OffersViewViewModel()
    {
        _orderStore.PropertyChanged += OnPropertyChanged;
    }

    public OrderViewModel LatestOrder => _orderStore.CurrentOrders?.FirstOrDefault();

    public bool HasFirstAds => _firstAds != null && _firstAds.Count > 0;

    public ObservableCollection<AdViewModel> FirstAds
    {
        get => _firstAds;
        set
        {
            if (_firstAds == value) return;
            _firstAds = value;
            RaisePropertyChanged();
            RaisePropertyChanged(nameof(HasFirstAds));
        }
    }

    public IReadOnlyList<CouponViewModel> AllCouponViewModels
    {
        get => _allCouponViewModels;
        set
        {
            if (_allCouponViewModels == value) return;

            _allCouponViewModels = value;
            RaisePropertyChanged(nameof(AllCouponViewModels));
            RaisePropertyChanged(nameof(AvailableCouponsText));
        }
    }

    public IReadOnlyList<IReadOnlyList<AdViewModel>> Ads
    {
        get => _ads;
        set
        {
            if (_ads == value) return;
            _ads = value;
            RaisePropertyChanged(nameof(Ads));
        }
    }

    public int MoreOffersCount
    {
        get => _moreOffersCount;
        set
        {
            if (_moreOffersCount == value) return;
            // Negative values are stored as zero, so the count never goes below zero.
            _moreOffersCount = Math.Max(0, value);
            RaisePropertyChanged();
        }
    }

    public string AvailableCouponsText
    {
        get
        {
            // Counts only coupons not yet consumed; a null list counts as zero.
            var count = AllCouponViewModels?.Count(x => !x.IsConsumed) ?? 0;
            // Zero uses the singular text in French and the plural text elsewhere, and one uses
            // the singular. Zero and one are matched before the default branch, which matters
            // because the "#,#" format turns zero into an empty string. A count of 1200 is written
            // with a group separator.
            var text = count switch
            {
                0 when _translate.CurrentLanguage == LanguageEnum.French => OffersTextResource
                    .OffersView_AvailableCouponsCountText_Singular.Replace("{n}", 0.ToString()),
                0 => OffersTextResource.OffersView_AvailableCouponsCountText_Plural.Replace("{n}",
                    0.ToString()),
                1 => OffersTextResource.OffersView_AvailableCouponsCountText_Singular.Replace("{n}",
                    1.ToString()),
                _ => OffersTextResource.OffersView_AvailableCouponsCountText_Plural.Replace("{n}",
                    count.ToString("#,#", _translateService))
            };

            return text;
        }
    }

    private void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        if (e.PropertyName == nameof(_orderStore.CurrentOrders))
        {
            RaisePropertyChanged(nameof(LatestOrder));
        }
    }
}
