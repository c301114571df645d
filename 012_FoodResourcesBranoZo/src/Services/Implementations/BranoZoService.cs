/*
 * Supplies the app's UI resource identifiers: icon-font glyph characters, font aliases with the
 * font files they map to, and names of image, logo, shape and tag assets. Each is a read-only
 * property behind a service interface. Nearly every property returns a fixed string literal, so
 * reading it has no side effects and gives the same value each time. The few exceptions get the
 * translation service from DependencyService at the moment they are read and return a
 * language-specific asset name. FontService links the glyphs to their font: CustomFonts registers
 * the font files under aliases, and FontCustomIcons returns the alias under which the CustomIcons
 * characters must be drawn.
 */
using System.Collections.Generic;
using Food.Resources.Fonts;
using Food.Resources.Services;
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Hosting;

namespace Food.Resources.BranoZo.Services.Implementations
{
    /// <summary>
    /// BranoZo's glyphs, in its own icon font (see FontService.FontCustomIcons).
    /// </summary>
    public class CustomIcons : ICustomIcons
    {
        /// <summary>
        /// Each value is a single character whose icon comes only from the glyph stored at that
        /// position in FontBranoZo.ttf. The values must match that font file, and nothing in this
        /// class checks them, so a wrong value silently draws a different glyph or none.
        /// </summary>
        public string Glyph_Icon24Hours => "\uE900";
        public string Glyph_IconAccount => "\uE901";
        public string Glyph_IconAisles => "\uE902";
        public string Glyph_IconAppStoreIos => "\uE903";
        public string Glyph_IconArrowBottom => "\uE904";
        public string Glyph_IconArrowLeft => "\uE905";
        public string Glyph_IconArrowRight => "\uE906";
        public string Glyph_IconArrowTop => "\uE907";
        public string Glyph_IconBag => "\uE909";
        public string Glyph_IconBarcode => "\uE90A";
        public string Glyph_IconCamera => "\uE90E";
        public string Glyph_IconCard => "\uE90F";
        public string Glyph_IconCardLogo => "\uE910";
        public string Glyph_IconCart => "\uE911";
        public string Glyph_IconCartCheck => "\uE912";
        public string Glyph_IconCartPlus => "\uE913";
        public string Glyph_IconCheck => "\uE914";
        public string Glyph_IconCheckLong => "\uE915";
        public string Glyph_IconClose => "\uE916";
        public string Glyph_IconCookingTime => "\uE918";
        public string Glyph_IconCouponAdd => "\uE919";
        public string Glyph_IconCouponRemove => "\uE91A";
        public string Glyph_IconDelete => "\uE91C";
        public string Glyph_IconEarth => "\uE91E";
        public string Glyph_IconError => "\uE91F";
        public string Glyph_IcojalbeRa => "\uE920";
        public string Glyph_IconExport => "\uE921";
        public string Glyph_IconFacebook => "\uE922";
        public string Glyph_IconFaq => "\uE923";
        public string Glyph_IconFavorite => "\uE924";
        public string Glyph_IconFavoriteCheck => "\uE925";
        public string Glyph_IconFavoriteRed => "\uE926";
        public string Glyph_IconFilters => "\uE927";
        /// <summary>
        /// This value and Glyph_IconInfo's break the ascending run their neighbours follow. Order
        /// within the class does not matter, because each glyph is read by property name, and only
        /// the value itself ties it to the font.
        /// </summary>
        public string Glyph_IconFingerprint => "\uE9A0";
        public string Glyph_IconFlyer => "\uE929";
        public string Glyph_IconGeoloc => "\uE92C";
        public string Glyph_IconGooglePlay => "\uE92D";
        public string Glyph_IconHandicap => "\uE92E";
        public string Glyph_IconHelpCenter => "\uE930";
        public string Glyph_IconHiring => "\uE931";
        public string Glyph_IconHome => "\uE932";
        public string Glyph_IconInfo => "\uE9A1";
        public string Glyph_IconInstagram => "\uE934";
        public string Glyph_IconItinerary => "\uE935";
        public string Glyph_IconLongArrowLeft => "\uE936";
        public string Glyph_IconLongArrowRight => "\uE937";
        public string Glyph_IconMenu => "\uE93C";
        public string Glyph_IconMinus => "\uE93D";
        public string Glyph_IconMyFavoriteStore => "\uE93E";
        public string Glyph_IconNotificationDelivery => "\uE940";
        public string Glyph_IconNotificationGrocery => "\uE941";
        public string Glyph_IconOffers => "\uE942";
        public string Glyph_IconParking => "\uE945";
        public string Glyph_IconPhone => "\uE948";
        public string Glyph_IconPhoneCode => "\uE949";
        public string Glyph_IconPin => "\uE94A";
        public string Glyph_IconPlus => "\uE94B";
        public string Glyph_IconQuickShop => "\uE94C";
        public string Glyph_IconRecent => "\uE94D";
        public string Glyph_IconHelpCenterOutline => "\uE94E";
        public string Glyph_IconSearch => "\uE94F";
        public string Glyph_IconServings => "\uE950";
        public string Glyph_IconSettings => "\uE951";
        public string Glyph_IconShare => "\uE952";
        public string Glyph_IconTime => "\uE954";
        public string Glyph_IconYoutube => "\uE959";
    }

    /// <summary>
    /// Declares the fonts the app must register and names which registered alias each text role
    /// uses.
    /// </summary>
    public class FontService : IFontService
    {
        /// <summary>
        /// The aliases are constants, so the same string registers each font in CustomFonts and is
        /// returned by the role properties below. Editing a constant changes both sides together.
        /// Being internal, they are visible only inside this assembly.
        /// </summary>
        internal const string FontBranoZo = "FontBranoZo";
        internal const string FontMontserratBold = "FontMontserratBold";

        /// <summary>
        /// Builds a new list on every read, so a caller that changes the list it receives does not
        /// affect later reads. Each descriptor pairs a font file name with its alias, and the third
        /// argument, the assembly to load from, is passed as null.
        /// </summary>
        public List<FontDescriptor> CustomFonts => new List<FontDescriptor>
        {
            new FontDescriptor("FontBranoZo.ttf", FontBranoZo, null),
            new FontDescriptor("Montserrat-Bold.ttf", FontMontserratBold, null)
        };

        /// <summary>
        /// Heading and special body text both resolve to the same bold face. Any alias returned by
        /// these role properties must also be one registered in CustomFonts.
        /// </summary>
        public string FontHeading => FontMontserratBold;

        public string FontBodySpecial => FontMontserratBold;

        /// <summary>
        /// Text that shows CustomIcons glyphs sets its font family to this alias. Returning any
        /// other alias would draw those characters in a font that lacks the icons.
        /// </summary>
        public string FontCustomIcons => FontBranoZo;
    }

    /// <summary>
    /// Maps icon roles to image asset names. Two names depend on the current language and are built
    /// each time they are read.
    /// </summary>
    public class IconService : IIconService
    {
        /// <summary>
        /// Resolved through DependencyService on every read rather than stored once. The
        /// language-dependent names below therefore follow the language the service reports at that
        /// moment, not the one at construction.
        /// </summary>
        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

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
        public string Icon_Contact_Book => "icon_contact_book";
        public string Icon_ProductFinder => "icon_find_my_product";
        /// <summary>
        /// Appends the current language's two-letter code to a fixed prefix: English gives
        /// "icon_closed_en" and French gives "icon_closed_fr". The code is appended without any
        /// check, so every language the app can switch to needs its own asset under that exact
        /// name.
        /// </summary>
        public string Icon_Store_Closed => $"icon_closed_{_translateService.Language.TwoLetterISOLanguageName}";
        /// <summary>
        /// Uses the same pattern as the closed variant, so open and closed assets must exist for
        /// the same set of languages.
        /// </summary>
        public string Icon_Store_Open => $"icon_open_{_translateService.Language.TwoLetterISOLanguageName}";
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

    /// <summary>
    /// Maps background and card images to asset names. Only Image_Wallet_Android depends on
    /// language.
    /// </summary>
    public class ImageBackgroundService : IImageBackgroundService
    {
        /// <summary>
        /// Resolved on each read, as in IconService. In this class only Image_Wallet_Android uses
        /// it.
        /// </summary>
        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

        public string ImageBackground_Pantry => "img_bg_pantry";
        public string ImageBackground_FruitsAndVegetables => "img_bg_fruits_and_vegetables";
        public string ImageBackground_PreparedMeals => "img_bg_prepared_meals";
        public string ImageBackground_ValuePack => "img_bg_value_pack";
        public string ImageBackground_Beverages => "img_bg_beverages";
        public string ImageBackground_BeerAndWine => "img_bg_beer_and_wine";
        public string ImageBackground_MeatAndPoultry => "img_bg_meat_and_poultry";
        public string ImageBackground_VeganAndVegetarianFood => "img_bg_vegan_and_vegetarian_food";
        public string ImageBackground_OrganicGroceries => "img_bg_organic_groceries";
        public string ImageBackground_Snacks => "img_bg_snacks";
        public string ImageBackground_Frozen => "img_bg_frozen";
        public string ImageBackground_BreadAndBakeryProducts => "img_bg_bread_and_bakery_products";
        public string ImageBackground_DeliAndPreparedMeals => "img_bg_deli_and_prepared_meals";
        public string ImageBackground_WorldCuisine => "img_bg_world_cuisine";
        public string ImageBackground_HouseholdAndCleaning => "img_bg_household_and_cleaning";
        public string ImageBackground_Baby => "img_bg_baby";
        public string ImageBackground_HealthAndBeauty => "img_bg_health_and_beauty";
        public string ImageBackground_PetCare => "img_bg_pet_care";
        public string ImageBackground_Pharmacy => "img_bg_pharmacy";
        public string ImageBackground_LotteryTickets => "img_bg_lottery_tickets";
        public string ImageBackground_MagazinesAndBooks => "img_bg_magazines_and_books";
        public string ImageBackground_DairyAndEggs => "img_bg_dairy_and_eggs";
        public string ImageBackground_FishAndSeafood => "img_bg_fish_and_seafood";
        public string ImageBackground_NaturesSignature => "img_bg_natures_signature";
        public string ImageBackground_UnlimitedDelivery => "img_bg_unlimited_delivery";
        public string ImageBackground_AirMiles_Card_NoInfo => "img_air_miles_card_no_info";
        public string ImageBackground_Blueberries => "img_bg_blueberries";
        public string ImageBackground_AirMiles_Card => "img_air_miles_card";
        public string ImageBackground_AirMiles_Card_Rotated => "img_air_miles_card_rotated";
        public string ImageBackground_AirMiles_Ellipse_Card => "img_air_miles_ellipse_card";
        public string ImageBackground_AirMiles_Card_No_Barcode => "img_air_miles_card_no_barcode";
        public string ImageBackground_Dortevik_Card => "img_dortevik_card";
        public string ImageBackground_Dortevik_Card_Rotated => "img_dortevik_card_rotated";
        public string ImageBackground_Dortevik_EllipseCard => "img_dortevik_ellipse_card";
        public string ImageBackground_RbcDortevik_Card => "rbc_dortevik_cartes";
        public string ImageBackground_Valrolia_Dortevik_Card => "img_card_valrolia_dortevik";
        public string ImageBackground_ThunderBucks_Card => "img_thunder_bucks_card";
        public string ImageBackground_ThunderBucks_Card_Rotated => "img_thunder_bucks_ellipse_card_1";
        public string ImageBackground_ThunderBucks_EllipseCard => "img_thunder_bucks_ellipse_card";
        public string ImageBackground_ThunderBucks_Card_No_Barcode => "img_thunder_bucks_card_no_barcode";
        /// <summary>
        /// The EN and FR variants are separate properties. This class never chooses between them,
        /// so the caller must pick the one matching the current language.
        /// </summary>
        public string ImageBackground_PhoneAppScreen_Red_EN => "img_phone_app_screen_red_en";
        public string ImageBackground_PhoneAppScreen_Red_FR => "img_phone_app_screen_red_fr";
        public string ImageBackground_PhoneAppScreen_Am_EN => "img_phone_app_screen_am_en";
        public string ImageBackground_PhoneAppScreen_Am_FR => "img_phone_app_screen_am_fr";
        public string ImageBackground_PhoneAppScreen_Sm_EN => "img_phone_app_screen_sm_en";
        public string ImageBackground_PhoneAppScreen_Sm_FR => "img_phone_app_screen_sm_fr";
        public string ImageBackground_SyveLin_Dortevik_Phone_FR => string.Empty;
        public string ImageBackground_SyveLin_Dortevik_Phone_EN => string.Empty;
        public string ImageBackground_Dots => "img_dots";
        /// <summary>
        /// This name and ImageBackground_AccountAnonymousPeppers include a .jpg extension while
        /// most others have none. Each string is handed on unchanged, so it must match the asset
        /// name exactly as the image loader expects it.
        /// </summary>
        public string ImageBackground_Header_Peppers => "img_header_bg_peppers.jpg";
        public string ImageBackground_RoundedMen => "img_rounded_men";
        public string ImageBackground_AisleButton_ProductFinder => "img_find_my_product";
        public string ImageBackground_ProductFinder_Map => "img_bg_find_my_product_map";
        public string ImageBackground_Purple_Dots_Confirm => "img_purple_dots_confirm";
        public string ImageBackground_Purple_Dots_Phone => "img_purple_dots_phone";
        public string ImageBackground_Infolettre => "img_infolettre";
        public string ImageBackground_StylizedCrowd => "img_stylized_crowd";
        public string ImageBackground_RoundedHands => "img_rounded_hands";
        public string ImageBackground_TileDemoCart => "img_tile_demo_cart";
        public string ImageBackground_TileDemoFavorite => "img_tile_demo_favorite";
        public string Icon_BagExclamation => "icon_bag_exclamation";
        public string ImageBackground_AccountOverviewRedEllipseCircle => "img_bg_account_overview_red_ellipse_circle";
        public string ImageBackground_AccountOverviewRedEllipse => "img_red_ellipse";
        public string ImageBackground_AccountOverviewPurpleEllipse => "img_purple_ellipse";
        public string ImageBackground_AccountOverviewBrownEllipse => "img_brown_ellipse";
        public string ImageBackground_AccountAnonymousPeppers => "img_bg_account_anonymous_peppers.jpg";
        public string ImageBackground_Ellipses => "bg_ellipses";
        /// <summary>
        /// Compares the two-letter code to "fr" exactly, and any other language falls back to the
        /// English file. For example "es" yields "android_addwallet_en.svg". It decides from
        /// Language, whereas LogoService.Logo_MyReward decides from CurrentLanguage.
        /// </summary>
        public string Image_Wallet_Android => _translateService.Language.TwoLetterISOLanguageName == "fr" ? "android_addwallet_fr.svg" : "android_addwallet_en.svg";
    }

    /// <summary>
    /// Maps logo roles to asset names. Only Logo_MyReward depends on language.
    /// </summary>
    public class LogoService : ILogoService
    {
        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

        /// <summary>
        /// Some logo names carry .png and others don't. Each is returned as written.
        /// </summary>
        public string Logo_Dortevik => "logo_dortevik.png";
        public string Logo_Dortevik_Red => "logo_dortevik_red.png";
        public string Logo_Valrolia => "logo_branozo";
        public string Logo_ValroliaWhite => "logo_branozo_white";
        public string Logo_ValroliaPlus => "logo_valrolia_plus";
        public string Logo_MyReward_Fr => "logo_ma_recompense";
        public string Logo_MyReward_En => "logo_my_reward";
        /// <summary>
        /// Picks between the two fixed names above. LanguageEnum.French gives "logo_ma_recompense",
        /// and any other value gives "logo_my_reward". It returns those properties rather than
        /// copies of their literals, so editing Logo_MyReward_Fr or Logo_MyReward_En also changes
        /// this result.
        /// </summary>
        public string Logo_MyReward => _translateService.CurrentLanguage == LanguageEnum.French ? Logo_MyReward_Fr : Logo_MyReward_En;
        public string Logo_M_Red => "logo_m";
        public string Logo_M_White => "logo_m_white";
        public string Logo_M_EllipsisRed => "logo_m_ellipsis_red";
        public string Logo_M_EllipsisWhite => "logo_m_ellipsis_white";
        public string Logo_M_EllipsisNegative => "logo_m_ellipsis_negative";
        public string Logo_MyRewards_EllipsisGreen => "logo_my_rewards_ellipsis_green";
        public string Logo_MyRewards_EllipsisWhite => "logo_my_rewards_ellipsis_white";
        public string Logo_MyTastes => "logo_my_tastes";
        public string Logo_Rounded_M => "logo_rounded_m";
        public string Logo_Dortevik_Ellipsis_Purple => "logo_dortevik_ellipsis_purple";
        public string Logo_Dortevik_Dotted_Coupons => "logo_dortevik_dotted_coupons";
        public string Logo_Dortevik_Rewards => "logo_dortevik_rewards";
        public string Logo_Dortevik_Purple => "logo_dortevik_purple";
        public string Logo_Round_SyveLin => "logo_round_syvelin";
        public string Logo_C_Red => "logo_c_red";
        public string Logo_C_Yellow => "logo_c_yellow";
        public string Logo_Round_FoodBasic => "logo_round_branozo";
        public string Logo_AlimentsPreparesAuQuebec => "logo_aliments_prepares_au_quebec";
        public string Logo_AlimentsDuQuebec => "logo_aliments_du_quebec";
        public string Logo_ProduitIciQuebec => "logo_produit_ici_quebec";
        public string Logo_ProduitIciCanada => "logo_produit_ici_canada";
        public string Logo_LifeSmartMieuxEtre => "logo_lifesmart_mieux_etre.png";
        /// <summary>
        /// The FreshToGo variants are split by language in the property name, with no selector
        /// here. The French set has five variants and the English set four, with differing layouts,
        /// so a caller switching language must map each variant itself rather than swap a suffix.
        /// </summary>
        public string Logo_FreshToGo_Horizontal_GreyBackground_Fr => "logo_tout_pret_tout_frais_horizontal_fond_gris";
        public string Logo_FreshToGo_HorizontalTagline_GreyBackground_Fr => "logo_tout_pret_tout_frais_horizontal_tagline_fond_gris";
        public string Logo_FreshToGo_Vertical_Fr => "logo_tout_pret_tout_frais_vertical";
        public string Logo_FreshToGo_Horizontal_Fr => "logo_tout_pret_tout_frais_horizontal";
        public string Logo_FreshToGo_HorizontalTagline_Fr => "logo_tout_pret_tout_frais_horizontal_tagline";
        public string Logo_FreshToGo_GreyBackground_En => "logo_fresh_to_go_grey_bg";
        public string Logo_FreshToGo_HorizontalTagline_GreyBackground_En => "logo_fresh_to_go_tagline_grey_bg";
        public string Logo_FreshToGo_En => "logo_fresh_to_go";
        public string Logo_FreshToGo_HorizontalTagline_En => "logo_fresh_to_go_tagline";
        public string Logo_AirMiles => "logo_air_miles";
        public string Logo_AirMilesCash => "logo_airmiles_cash";
        public string Logo_AirMilesDreamPlum => "logo_airmiles_dream_plum";
        public string Logo_ValroliaThunderBucks => "logo_valrolia_thunder_bucks";
    }

    /// <summary>
    /// Maps decorative shapes and scanner overlays to asset names. Every value is a fixed literal.
    /// </summary>
    public class ShapeService : IShapeService
    {
        /// <summary>
        /// Small, medium and large are three distinct asset names, so each size must exist as its
        /// own image.
        /// </summary>
        public string Shape_HorizontalDots_Small => "img_hr_dots_small";
        public string Shape_HorizontalDots_Medium => "img_hr_dots_medium";
        public string Shape_HorizontalDots_Large => "img_hr_dots_large";
        public string Shape_ArrowLeft => "img_arrow_left";
        public string Shape_OrangeCurve => "img_ext_orange_curve";
        public string Shape_ArrowLeft_Dortevik_Purple => "img_arrow_left_dortevik_purple";
        public string Shape_ArrowLeft_Dortevik_Blue => "img_arrow_left_dortevik_blue";
        public string Shape_ArrowLeft_Dortevik_Orange => "img_arrow_left_dortevik_orange";
        public string Shape_ArrowLeft_SansDortevik_Red => "img_arrow_left_sansmoi_red";
        public string Shape_Bubble_Points => "icon_ellipse_red_pts";
        public string Shape_Ellipse_Gray => "img_ellipse_gray";
        public string Shape_Ellipse_HalfLong_Red => "img_ellipse_half_long_red";
        public string Shape_Ellipse_HalfLong_Blue => "img_ellipse_half_long_blue";
        public string Shape_Ellipse_Half_Red => "img_ellipse_half_red";
        public string Shape_Ellipse_Red => "img_ellipse_red";
        public string Shape_GrayCurve_Bottom => "img_gray_curve_buttom";
        public string Shape_GrayCurve_Top => "img_gray_curve_top";
        public string Shame_ArrowDialogUp => "img_arrow_dialog_up";
        public string Shape_RedCurve_Bottom => "img_red_curve_buttom";
        public string Shape_CirclePurple => "icon_circle_purple";
        public string Shape_CircleRed => "icon_circle_red";
        public string Shape_Gray_Dots => "img_gray_dots";
        public string Shape_Purple_Dots => "img_purple_dots";
        public string Shape_Shadow => "img_shadow";
        public string Shape_DotsCut_Bottom => "img_dots_cut_bottom";
        public string Shape_DotsCut_Top => "img_dots_cut_top";
        public string Shape_DotsCut_Shadow_Top => "img_dots_cut_shadow_top";
        public string Shape_DotsCut_Shadow_Bottom => "img_dots_cut_shadow_bottom";
        public string Shape_DashedHorizontal => "img_dashed_horizontal";
        /// <summary>
        /// Unlike the other shapes, this name includes its .png extension and is returned as
        /// written.
        /// </summary>
        public string Shape_BarCodeTileShadow => "ombre.png";
        /// <summary>
        /// The success variant is a separate asset, so showing a successful scan means switching
        /// the overlay to the other name.
        /// </summary>
        public string Shape_BarCodeOverlayCorners => "scanning_corners";
        public string Shape_BarCodeOverlayCorners_Success => "scanning_corners_success";
        public string Shape_GreyBubble => "grey_bubble";
    }

    /// <summary>
    /// Maps tag badges to asset names. The language variants are exposed side by side rather than
    /// chosen here.
    /// </summary>
    public class TagService : ITagService
    {
        /// <summary>
        /// The generic tags come first. The wine and beer taste tags that follow come in _Fr/_En
        /// pairs, and callers choose between them by language, since nothing in this class reads
        /// the current language.
        /// </summary>
        public string Tag_Save => "tag_save";
        public string Tag_Promo => "tag_promo";
        public string Tag => "tag";
        /// <summary>
        /// Only a French name exists for this tag, and this class has no English counterpart.
        /// </summary>
        public string TagYourPoints_Fr => "tag_vos_points";
        public string Tag_AddCoupon => "tag_coupon_add";
        public string Tag_FilledCoupon => "tag_coupon_filled";
        /// <summary>
        /// The two names of a pair follow no shared pattern; some end in _fr or _en and others
        /// don't. Neither can be derived from the other, so each must be set on its own.
        /// </summary>
        public string Tag_Wine_FruityAndLight_Fr => "tag_fruite_et_leger_fr";
        public string Tag_Wine_FruityAndLight_En => "tag_pastille_fruite_et_leger_en";
        public string Tag_Wine_FruityAndVibrant_Fr => "tag_fruite_et_vif_fr";
        public string Tag_Wine_FruityAndVibrant_En => "tag_fruity_and_vibrant";
        public string Tag_Wine_FruityAndSweet_Fr => "tag_fruite_et_doux";
        public string Tag_Wine_FruityAndSweet_En => "tag_fruity_and_sweet";
        public string Tag_Wine_DelicateAndLight_Fr => "tag_delicat_et_leger";
        public string Tag_Wine_DelicateAndLight_En => "tag_delicate_and_light";
        public string Tag_Wine_FruityAndExtraSweet_Fr => "tag_fruite_et_extra_doux";
        public string Tag_Wine_FruityAndExtraSweet_En => "tag_fruity_and_extra_sweet";
        public string Tag_Wine_AromaticAndSupple_Fr => "tag_aromatique_et_souple";
        public string Tag_Wine_AromaticAndSupple_En => "tag_aromatic_and_supple";
        public string Tag_Wine_FruityAndMediumBodied_Fr => "ag_fruite_et_genereux";
        public string Tag_Wine_FruityAndMediumBodied_En => "tag_fruity_and_medium_bodied";
        public string Tag_Wine_AromaticAndMellow_Fr => "tag_aromatique_et_rond";
        public string Tag_Wine_AromaticAndMellow_En => "tag_aromatic_and_mellow";
        public string Tag_Wine_AromaticAndRobust_Fr => "tag_aromatique_et_charnu";
        public string Tag_Wine_AromaticAndRobust_En => "tag_aromatic_and_robust";
        public string Tag_Beer_FlavouredAndRefreshing_Fr => "tag_aromatisee_et_rafraichissante";
        public string Tag_Beer_FlavouredAndRefreshing_En => "tag_flavour_and_refreshing";
        public string Tag_Beer_RobustAndMalted_Fr => "tag_robuste_et_maltee";
        public string Tag_Beer_RobustAndMalted_En => "tag_robust_and_malty";
        public string Tag_Beer_LighterAndRefreshing_Fr => "tag_saveur_legere_et_rafraichissante";
        public string Tag_Beer_LighterAndRefreshing_En => "tag_lighter_and_refreshing";
        public string Tag_Beer_BoldAndFullFlavoured_Fr => "tag_corsee_et_savoureuse";
        public string Tag_Beer_BoldAndFullFlavoured_En => "tag_bold_and_full_flavoured";
        public string Tag_Beer_CrispAndHoppy_Fr => "tag_franche_houblonnee";
        public string Tag_Beer_CrispAndHoppy_En => "tag_crisp_and_hoppy";
        public string Tag_Beer_BrightAndBalanced_Fr => "tag_equilibree_et_desalterante";
        public string Tag_Beer_BrightAndBalanced_En => "tag_bright_balanced";
        public string Tag_Beer_FruityAndSmooth_Fr => "tag_fruitee_et_onctueuse";
        public string Tag_Beer_FruityAndSmooth_En => "tag_fruity_and_smooth";
        /// <summary>
        /// The map pin asset stands apart from the taste tags and has no language variant.
        /// </summary>
        public string Tag_MapPin => "tag_pin_branozo";
    }
}
