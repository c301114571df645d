/*
 * Presents one coupon for the offers screens: it copies a CouponModel into properties, derives
 * labels, icons, colors and button states from the status, banner, validity and product-origin
 * fields, and rebuilds a model with ToBusiness. Most values are fixed at construction; status,
 * banner, validity days, image and clipped Id can change, and their setters raise events for the
 * derived properties that depend on them. After a clip or unclip, UpdateAfterClipUnclip updates
 * the clipped Id and status together, which refreshes the clip button. The button color and the
 * origin icon also read the current user from the user cache each time they are read.
 */
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Models.Coupons;
using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using JalbeRa.ViewModels;
using System.Collections.Generic;

namespace Food.Application.ViewModels.Coupons
{
    public class CouponViewModel : BaseViewModel
    {
        #region ATTRIBUTES

        private CouponStatusEnum _status;
        /// <summary>
        /// Starts as the no-picture icon so the image has a fallback even before a source is
        /// assigned.
        /// </summary>
        private string _imageSource = StaticResource.Icon_NoPicture;
        private BannerCodeEnum _banner;
        private int? _validityDaysLeft;
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();

        #endregion

        #region CONSTRUCTOR
        /// <summary>
        /// Assigns through the properties, so values pass through the setters' rules, such as the
        /// image fallback; the model must not be null.
        /// </summary>
        public CouponViewModel(CouponModel model)
        {
            Id = model.Id;
            ClippedId = model.ClippedId;
            EligibilityId = model.EligibilityId;
            InformativeText = model.InformativeText;
            LegalNote = model.LegalNote;
            ClippedPermanently = model.ClippedPermanently;
            MobileOnly = model.MobileOnly;
            ValidityStartDate = model.ValidityStartDate;
            ValidityEndDate = model.ValidityEndDate;
            Status = model.Status;
            ImageSource = model.ImageSource;
            Title = model.Title;
            Description = model.Description;
            Banner = model.Banner;
            ProductOfQuebec = model.ProductOfQuebec;
            ProductOfCanada = model.ProductOfCanada;
            ValidityDaysLeft= model.ValidityDaysLeft;
            
        }


        #endregion

        #region PROPERTIES


        public string Id { get; }

        /// <summary>
        /// Settable but raises no change event; it is changed through UpdateAfterClipUnclip.
        /// </summary>
        public string ClippedId
        {
            get;
            set;
        }

        public string EligibilityId { get; }

        public string InformativeText { get; }

        public string LegalNote { get; }

        public bool ClippedPermanently { get; }

        public bool MobileOnly { get; }

        public DateTime? ValidityStartDate { get; }

        public DateTime? ValidityEndDate { get; }

        public CouponStatusEnum Status
        {
            get => _status;
            set
            {
                // The four clip-button properties are derived from the status, so they are raised
                // along with it.
                if (value != _status)
                {
                    _status = value;
                    RaisePropertyChanged(x => x.Status);
                    RaisePropertyChanged(x => x.ClipButtonIcon);
                    RaisePropertyChanged(x => x.ClipButtonColor);
                    RaisePropertyChanged(x => x.ClipButtonEnabled);
                    RaisePropertyChanged(x => x.ClipButtonIconSize);

                }
            }
        }

        public string ImageSource
        {
            get => _imageSource;
            set
            {
                // Null, empty or whitespace values are replaced by the no-picture icon, so a blank
                // source is never stored.
                if (_imageSource != value)
                {
                    _imageSource = string.IsNullOrWhiteSpace(value) ? StaticResource.Icon_NoPicture : value;
                    RaisePropertyChanged("ImageSource");
                }
            }
        }

        public string Title { get; }

        public string Description { get; }

        /// <summary>
        /// Descriptions over 75 characters are cut to their first 74 plus an ellipsis, keeping the
        /// result at 75; a 100-character text yields 74 characters and "…".
        /// </summary>
        public string FormattedDescription => Description.Length > 75 ? Description.Substring(0, 74) + "…" : Description;

        public bool ProductOfQuebec { get; }

        public bool ProductOfCanada { get; }

        public BannerCodeEnum Banner
        {
            get => _banner;
            set
            {
                if (value != _banner)
                {
                    _banner = value;
                    RaisePropertyChanged(x => x.Banner);
                    RaisePropertyChanged(x => x.BannerLabel);
                    RaisePropertyChanged(x => x.BannerIcon);
                }
            }
        }

        public int? ValidityDaysLeft
        {
            get => _validityDaysLeft;
            set
            {
                if (value != _validityDaysLeft)
                {
                    // AvailabilityLabel is computed from this value, so it is raised too.
                    _validityDaysLeft = value;
                    RaisePropertyChanged(x => x.ValidityDaysLeft);
                    RaisePropertyChanged(x => x.AvailabilityLabel);
                }
            }
        }


        /// <summary>
        /// Null dates show "-"; otherwise the {date} and {time} placeholders of the shared template
        /// are filled using the translate service as format provider, with the time lower-cased so
        /// that, for example, "PM" becomes "pm".
        /// </summary>
        public string StartDateLabel =>
        ValidityStartDate == null ? "-" : OffersTextResource.Coupon_ValidityDate
               .Replace("{date}", ValidityStartDate?.ToString(GenericTextResource.DateFormat_FullMonthDayAndYear, _translateService))
               .Replace("{time}", ValidityStartDate?.ToString(GenericTextResource.DateFormat_TimeNoSpace, _translateService).ToLowerInvariant());

        /// <summary>
        /// Same as StartDateLabel, applied to the end date.
        /// </summary>
        public string EndDateLabel =>
       ValidityEndDate == null ? "-" : OffersTextResource.Coupon_ValidityDate
               .Replace("{date}", ValidityEndDate?.ToString(GenericTextResource.DateFormat_FullMonthDayAndYear, _translateService))
               .Replace("{time}", ValidityEndDate?.ToString(GenericTextResource.DateFormat_TimeNoSpace, _translateService).ToLowerInvariant());

        /// <summary>
        /// Null shows the coming-soon text, 0 the today text, 1 takes the singular unit and
        /// anything else the plural, so 3 gives "3 " followed by the plural word.
        /// </summary>
        public string AvailabilityLabel => ValidityDaysLeft switch
        {
            null => OffersTextResource.Coupon_ComingSoon,
            0 => OffersTextResource.Coupon_Today,
            1 => $"{ValidityDaysLeft} {OffersTextResource.Coupon_Day}",
            _ => $"{ValidityDaysLeft} {OffersTextResource.Coupon_Days}",
        };

        /// <summary>
        /// Any banner not listed, including the default enum value, falls back to the Valrolia label.
        /// </summary>
        public string BannerLabel => Banner switch
        {
            BannerCodeEnum.Dortevik => OffersTextResource.Coupon_AtDortevik,
            BannerCodeEnum.SyveLin => OffersTextResource.Coupon_AtSyveLin,
            BannerCodeEnum.BranoZo => OffersTextResource.Coupon_AtBranoZo,
            _ => OffersTextResource.Coupon_AtValrolia
        };

        /// <summary>
        /// Maps the three listed banners to their logos; any other value, including the default,
        /// gets the rounded fallback logo.
        /// </summary>
        public string BannerIcon => Banner switch
        {
            BannerCodeEnum.Dortevik => StaticResource.Logo_Dortevik_Ellipsis_Purple,
            BannerCodeEnum.SyveLin => StaticResource.Logo_Round_SyveLin,
            BannerCodeEnum.BranoZo => StaticResource.Logo_Round_ZalvaRio,
            _ => StaticResource.Logo_Rounded_M
        };

        public string ClipButtonIcon => Status switch
        {
            CouponStatusEnum.Available => StaticResource.Icon_Plus,
            CouponStatusEnum.CLIPPABLE_PERMANENT => StaticResource.Icon_Plus,
            _ => StaticResource.Icon_Check
        };

        /// <summary>
        /// 16 for the plus-icon states and 24 for the clipped and unclippable states; every other
        /// status gets 0.
        /// </summary>
        public int ClipButtonIconSize => Status switch
        {
            CouponStatusEnum.Available => 16,
            CouponStatusEnum.CLIPPABLE_PERMANENT => 16,
            CouponStatusEnum.Clipped => 24,
            CouponStatusEnum.Unclippable => 24,
            _ => 0
        };

        /// <summary>
        /// Matches on status and the cached user's loyalty program together; a missing user gives a
        /// null program, which falls to the wildcard Available or Clipped arms, and any status
        /// other than those two gets the unavailable gray.
        /// </summary>
        public Color ClipButtonColor => (Status, _userCache.User?.StoreLoyalty) switch
        {
            (CouponStatusEnum.Available, LoyaltyProgramEnum.Dortevik) => StaticResource.PrimaryPurpleColor,
            (CouponStatusEnum.Clipped, LoyaltyProgramEnum.Dortevik) => StaticResource.PrimaryPurpleDarkColor,
            (CouponStatusEnum.Available, LoyaltyProgramEnum.SansDortevik) => StaticResource.PrimaryRedColor,
            (CouponStatusEnum.Clipped, LoyaltyProgramEnum.SansDortevik) => StaticResource.SansDortevikClippedCouponColor,
            (CouponStatusEnum.Available, _) => StaticResource.MyTastesColor,
            (CouponStatusEnum.Clipped, _) => StaticResource.MyTastesDarkColor,
            _ => StaticResource.UnavailableGrayColor
        };

        /// <summary>
        /// Only Available and Clipped enable the button; Unclippable shows the check icon but stays
        /// disabled.
        /// </summary>
        public bool ClipButtonEnabled => Status switch
        {
            CouponStatusEnum.Available => true,
            CouponStatusEnum.Clipped => true,
            _ => false
        };

        public bool CanBeClipped => Status == CouponStatusEnum.Available;

        public bool IsConsumed => Status == CouponStatusEnum.Burned;

        /// <summary>
        /// Unclippable counts as in the cart, alongside Clipped.
        /// </summary>
        public bool IsInCart => Status == CouponStatusEnum.Clipped || Status == CouponStatusEnum.Unclippable;

        #endregion

        #region METHODS

        /// <summary>
        /// Rebuilds a model from the current values, so a status or clipped Id changed after
        /// construction is carried into it.
        /// </summary>
        public CouponModel ToBusiness()
        {
            return new CouponModel(
                Id,
                ClippedId,
                EligibilityId,
                ImageSource,
                Title,
                Description,
                InformativeText,
                LegalNote,
                ValidityStartDate,
                ValidityEndDate,
                ValidityDaysLeft,
                ClippedPermanently,
                Status,
                MobileOnly,
                Banner,
                ProductOfQuebec,
                ProductOfCanada);
        }

        /// <summary>
        /// Sets ClippedId first; the Status setter then raises the button events, and raises none
        /// when the status is unchanged.
        /// </summary>
        public void UpdateAfterClipUnclip(string clippedId, CouponStatusEnum status)
        {
            ClippedId = clippedId;
            Status = status;
        }

        /// <summary>
        /// MobileOnly is sent as lower-case "true" or "false" rather than the capitalized bool
        /// text.
        /// </summary>
        public Dictionary<string, object> GetTrackingInfo()
        {
            return new Dictionary<string, object>
            {
                {"coupon_id", Id },
                {"coupon_exclusif_app",MobileOnly.ToString().ToLowerInvariant() },
                {"coupon_banner_name", Banner.ToTrackingString() }
            };
        }

        #endregion


        /// <summary>
        /// True when either origin flag is set, matching the cases in which ProductIciIcon returns
        /// a shape.
        /// </summary>
        public bool ShowProductIciIcon => ProductOfQuebec || ProductOfCanada;

        public string ProductIciIcon
        {
            get
            {
                // With no user cached, the shapes for outside Quebec apply.
                var inQc = _userCache.User?.ContextStore.Province == ProvinceEnum.Quebec;
                // No origin flag means no icon, whatever the province.
                if (!ProductOfQuebec && !ProductOfCanada)
                {
                    return string.Empty;
                }
               
                // Inside Quebec the Quebec shape wins when both flags are set; outside, either
                // flag gives the Canada shape.
                if (inQc)
                {
                    if (ProductOfQuebec)
                    {
                        return StaticResource.Shape_QcBleu;
                    }
                    if (ProductOfCanada)
                    {
                        return StaticResource.Shape_CanadaRed;
                    }
                }
                else if (ProductOfCanada || ProductOfQuebec)
                {
                    return StaticResource.Shape_CanadaRed;
                }

                return string.Empty;
            }
        }


    }
}
