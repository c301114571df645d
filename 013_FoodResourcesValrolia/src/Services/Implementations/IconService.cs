/*
 * Gives the image resource names that the app's icons resolve to, one read-only string property
 * per icon. Almost all are fixed literals. The store open and closed icons instead build their
 * names from the current language, read through a translate service that is looked up from MAUI's
 * DependencyService on each access.
 */
using Food.Resources.Services;
using JalbeRa.Resources.TranslateService;
using Microsoft.Maui.Controls;

namespace Food.Resources.Valrolia.Services.Implementations
{
    public class IconService : IIconService
    {
        /// <summary>
        /// Expression-bodied, so DependencyService.Get runs on every read rather than once. A
        /// translate service must be registered before either language-dependent member below is
        /// read.
        /// </summary>
        static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
        public string Icon_Sugar_Time => "icon_sugar_time";
        public string Icon_Error_ExclamationPoint => "icon_error_exclamation_mark";
        public string Icon_Error_NoConnection => "icon_error_no_connection";
        public string Icon_Rounded_Exclamation_Bag => "icon_rounded_exclamation_bag";
        public string Icon_Success_Check => "icon_success_check";
        public string Icon_NoPicture => "icon_no_picture";
        public string Icon_Card => "icon_card";
        public string Icon_VerticalCoupon => "icon_vertical_coupon";
        public string Icon_Alarm => "icon_alarm";
        public string Icon_Check => "icon_check";
        public string Icon_Plus => "icon_plus";
        public string Icon_Tag_Stars => "icon_tag_stars";
        public string Icon_Dotted_Coupon => "icon_dotted_coupon";
        public string Icon_Arrow_Down => "icon_arrow_down";
        /// <summary>
        /// Returns an empty string rather than a resource name like its neighbours, so code
        /// treating these values as image names must handle that case.
        /// </summary>
        public string Icon_Contact_Book => string.Empty;
        public string Icon_ProductFinder => "icon_find_my_product";
        /// <summary>
        /// Appends the two-letter ISO language name: "fr" gives "icon_closed_fr" and "en" gives
        /// "icon_closed_en". Each language in use therefore needs its own image, and the line below
        /// follows the same rule for the open icon.
        /// </summary>
        public string Icon_Store_Closed => "icon_closed_" + _translateService.Language.TwoLetterISOLanguageName;
        public string Icon_Store_Open => "icon_open_" + _translateService.Language.TwoLetterISOLanguageName;
        public string Icon_FaceId => "icon_face_id";
        public string Icon_ReversePhone => "icon_reverse_phone";
        public string Icon_Maintenance => "icon_maintenance";
        public string Icon_Offers => "icon_offers";
        public string Icon_Offers_Selected => "icon_offers_selected";
        public string Icon_Flyer => "icon_flyer";
        public string Icon_Flyer_Selected => "icon_flyer_selected";
        public string Icon_Aisles => "icon_aisles";
        public string Icon_Aisles_Selected => "icon_aisles_selected";
        public string Icon_QuickShop => "icon_quick_shop";
        public string Icon_QuickShop_Selected => "icon_quick_shop_selected";
        public string Icon_Account => "icon_account";
        public string Icon_Account_Selected => "icon_account_selected";
    }
}
