/*
 * Backs the coupon part of the offers view: it holds the full coupon list and splits it into a
 * tutorial coupon and three display sections, keeps the ad collection, and builds the available
 * and clipped count texts. The sections are recomputed on every read from AllCoupon, and assigning
 * a new list raises events for the values derived from it. The counts come from two places: the
 * available text counts non-consumed coupons in the list, while the clipped text and
 * AvailableCouponCount read the coupon cache.
 */
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Models.Coupons;
using Food.Resources;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;
using JalbeRa.ViewModels;
using System.Collections.ObjectModel;

namespace Food.Application.ViewModels.Coupons
{
    public class OffersViewCouponsViewModel : BaseViewModel
    {
        #region ATTRIBUTES

        private ObservableCollection<AdViewModel> _ads = new ObservableCollection<AdViewModel>();
        private List<CouponViewModel> _allCoupon = new();
        private int _moreOffersCount;
        private bool _showCouponTutorial;
        private CouponInstructionsStepEnum _step;
        private bool _showMoreCoupons;
        private static ITranslateService _translate => DependencyService.Get<ITranslateService>();
        private static ICouponCache _couponCache => DependencyService.Get<ICouponCache>();

        #endregion

        #region CONSTRUCTOR

        public OffersViewCouponsViewModel()
        {

        }

        #endregion

        #region PROPERTIES

        public int AvailableCouponCount => _couponCache.AvailableCouponCount;

        /// <summary>
        /// The tutorial coupon is the first of the list, and only while the tutorial is shown;
        /// otherwise null.
        /// </summary>
        public CouponViewModel TutorielCoupon => ShowCouponTutorial && AllCoupon.Any() ? AllCoupon.FirstOrDefault() : null;

        /// <summary>
        /// With the tutorial, the first coupon is reserved for it, so the sections shift by one:
        /// indices 1–5, 6–10 and 11–20 instead of 0–4, 5–9 and 10–19. A list of 8 without the
        /// tutorial gives 5 coupons in section one, 3 in section two and none in MoreCoupons.
        /// </summary>
        public List<CouponViewModel> SectionOneCoupons =>
            ShowCouponTutorial ? AllCoupon.Skip(1).Take(5).ToList() : AllCoupon.Take(5).ToList();

        public List<CouponViewModel> SectionTwoCoupons =>
            ShowCouponTutorial ? AllCoupon.Skip(6).Take(5).ToList() : AllCoupon.Skip(5).Take(5).ToList();

        public List<CouponViewModel> MoreCoupons =>
            ShowCouponTutorial ? AllCoupon.Skip(11).Take(10).ToList() : AllCoupon.Skip(10).Take(10).ToList();

        /// <summary>
        /// Null-conditional, so a null collection reads as not visible.
        /// </summary>
        public bool IsCollectionVisible => Ads?.Count > 0;

        public ObservableCollection<AdViewModel> Ads
        {
            get => _ads;
            set
            {
                if (_ads != value)
                {
                    _ads = value;
                    RaisePropertyChanged("Ads");
                }
            }
        }

        public List<CouponViewModel> AllCoupon
        {
            get => _allCoupon;
            set
            {
                // Reference comparison: only assigning a different list raises events, so adding
                // to or removing from the current list refreshes nothing.
                if (_allCoupon != value)
                {
                    _allCoupon = value;
                    RaisePropertyChanged("AllCoupon");
                    RaisePropertyChanged("TutorielCoupon");
                    RaisePropertyChanged("SectionOneCoupons");
                    RaisePropertyChanged("SectionTwoCoupons");
                    RaisePropertyChanged("MoreCoupons");
                    RaisePropertyChanged("AvailableCouponsText");
                    RaisePropertyChanged("ClippedOffersCountText");
                    RaisePropertyChanged("ShowMoreCoupons");
                }
            }
        }


        public bool ShowCouponTutorial
        {
            get => _showCouponTutorial;
            set
            {
                if (_showCouponTutorial != value)
                {
                    _showCouponTutorial = value;
                    RaisePropertyChanged("ShowCouponTutorial");
                }
            }
        }


        public int MoreOffersCount
        {
            get => _moreOffersCount;
            set
            {
                if (_moreOffersCount != value)
                {
                    // The change check runs before clamping, so a negative value is stored as 0;
                    // setting -3 while 0 is held stores 0 and still raises the event.
                    _moreOffersCount = Math.Max(0, value);
                    RaisePropertyChanged("MoreOffersCount");
                }
            }
        }

        public CouponInstructionsStepEnum Step
        {
            get => _step;
            set
            {
                if (_step != value)
                {
                    _step = value;
                    RaisePropertyChanged("Step");
                }
            }
        }

        public bool ShowMoreCoupons
        {
            get => _showMoreCoupons;
            set
            {
                if (_showMoreCoupons != value)
                {
                    _showMoreCoupons = value;
                    RaisePropertyChanged("ShowMoreCoupons");
                }
            }
        }

        public string AvailableCouponsText
        {
            get
            {
                // Counts the coupons that are not burned; a null list counts as 0.
                int count = AllCoupon?.Count(x => !x.IsConsumed) ?? 0;

                // For zero, French uses the singular text and other languages the plural; 0 and 1
                // are written out directly, since "#,#" would render 0 as an empty string. Above
                // one, the count is grouped with the translate service as format provider, so 1234
                // gets a group separator.
                return count switch
                {
                    0 => _translate.CurrentLanguage == LanguageEnum.French ?
                        OffersTextResource.OffersView_AvailableCouponsCountText_Singular.Replace("{n}", 0.ToString()) :
                        OffersTextResource.OffersView_AvailableCouponsCountText_Plural.Replace("{n}", 0.ToString()),
                    1 => OffersTextResource.OffersView_AvailableCouponsCountText_Singular.Replace("{n}", 1.ToString()),
                    _ => OffersTextResource.OffersView_AvailableCouponsCountText_Plural.Replace("{n}", count.ToString("#,#", _translateService))
                };
            }
        }

        public string ClippedOffersCountText
        {
            get
            {
                // Same wording rules as AvailableCouponsText, but the count comes from the coupon
                // cache instead of the list.
                return _couponCache.ClippedCouponCount switch
                {
                    0 => _translateService.CurrentLanguage == LanguageEnum.French ? OffersTextResource.OffersView_ClippedCouponsCountText_Singular.Replace("{n}", 0.ToString()) : OffersTextResource.OffersView_ClippedCouponsCountText_Plural.Replace("{n}", 0.ToString()),
                    1 => OffersTextResource.OffersView_ClippedCouponsCountText_Singular.Replace("{n}", 1.ToString()),
                    _ => OffersTextResource.OffersView_ClippedCouponsCountText_Plural.Replace("{n}", _couponCache.ClippedCouponCount.ToString("#,#", _translateService))
                };
            }
        }


        #endregion

        #region METHODS
        /// <summary>
        /// Removing from the ObservableCollection notifies the bound list itself, but
        /// IsCollectionVisible is derived, so it is raised by hand.
        /// </summary>
        public void RemoveAd(AdViewModel ad)
        {
            Ads.Remove(ad);
            RaisePropertyChanged(x => x.IsCollectionVisible);
        }

        #endregion
    }
}
