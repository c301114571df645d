/*
 * Supplies the resource names a food-retail interface looks up through service interfaces:
 * one-character icon-font strings, font file registrations with their aliases, and image, logo,
 * shape and tag asset names. Nearly every member is a read-only property returning a fixed
 * literal, so callers depend on the interfaces rather than on raw asset names. FontService both
 * lists the font files to register and hands out the alias strings that views use as font
 * families, so those two sides must stay in step. IconService, ImageBackgroundService and
 * LogoService resolve ITranslateService from DependencyService on each read to pick a
 * language-specific name, so that service must be registered before those members are read.
 */
using System.Collections.Generic;
using Food.Resources.Fonts;
using Food.Resources.Services;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Hosting;
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;

namespace Food.Resources.SyveLin.Services.Implementations
{
    /// <summary>
    /// Maps icon names to one-character strings. A text element draws the intended picture only
    /// when its font family is the icon font, whose alias FontService returns from FontCustomIcons.
    /// Each property is expression-bodied and yields the same literal on every read, so results can
    /// be compared by value. Names with numeric suffixes, such as C1 to C6, Card1, QuickShop1 and
    /// ErrorNoConnection1, hold code points distinct from their unsuffixed members and are not
    /// aliases of them.
    /// </summary>
    public class CustomIcons : ICustomIcons
    {
        /// <summary>
        /// Each value is one escape sequence, giving a string of length one. Changing the escape
        /// changes which glyph of the font is drawn, so a new entry must use a code point that the
        /// font file actually defines.
        /// </summary>
        public string Glyph_IconBanana => "\ue900";
        public string Glyph_IconC => "\ue907";
        public string Glyph_IconC1 => "\ue908";
        public string Glyph_IconC2 => "\ue909";
        public string Glyph_IconC3 => "\ue90a";
        public string Glyph_IconC4 => "\ue90b";
        public string Glyph_IconC5 => "\ue90c";
        public string Glyph_IconC6 => "\ue90d";
        /// <summary>
        /// Members are grouped by name rather than by code point, and gaps in the sequence appear
        /// between neighbours. Before adding an icon, check the whole list so that no two
        /// properties share a value.
        /// </summary>
        public string Glyph_Icon24Hours => "\ue90e";
        public string Glyph_IconAccount => "\ue90f";
        public string Glyph_IconAisles => "\ue910";
        public string Glyph_IconAppStoreIos => "\ue911";
        public string Glyph_IconArrowBottom => "\ue912";
        public string Glyph_IconArrowLeft => "\ue913";
        public string Glyph_IconArrowRight => "\ue914";
        public string Glyph_IconArrowRoundedRight => "\ue915";
        public string Glyph_IconArrowTop => "\ue918";
        public string Glyph_IconBag => "\ue919";
        public string Glyph_IconBagExclamation => "\ue91a";
        public string Glyph_IconBananaOutline => "\ue91f";
        public string Glyph_IconBarcode => "\ue926";
        public string Glyph_IconBbq => "\ue927";
        public string Glyph_IconCamera => "\ue928";
        public string Glyph_IconCan => "\ue929";
        public string Glyph_IconCard => "\ue92a";
        public string Glyph_IconCard1 => "\ue92b";
        public string Glyph_IconCardLogo => "\ue92c";
        public string Glyph_IconCarrot => "\ue92d";
        public string Glyph_IconCart => "\ue936";
        public string Glyph_IconCartRed => "\ue937";
        public string Glyph_IconCartCheck => "\ue938";
        public string Glyph_IconCartPlus => "\ue939";
        public string Glyph_IconCheck => "\ue93a";
        public string Glyph_IconCheckLong => "\ue93b";
        public string Glyph_IconClose => "\ue93c";
        public string Glyph_IconClosed => "\ue93d";
        public string Glyph_IconCookingTime => "\ue942";
        public string Glyph_IconCoupon => "\ue943";
        public string Glyph_IconCouponAdd => "\ue944";
        public string Glyph_IconCouponRemove => "\ue945";
        public string Glyph_IconDelete => "\ue946";
        public string Glyph_IconEarth => "\ue947";
        public string Glyph_IconEgg => "\ue948";
        public string Glyph_IconError => "\ue94b";
        public string Glyph_IconErrorExclamationMark => "\ue94c";
        public string Glyph_IconErrorNoConnection => "\ue94e";
        public string Glyph_IconErrorNoConnection1 => "\ue954";
        public string Glyph_IcojalbeRa => "\ue956";
        public string Glyph_IconExport => "\ue957";
        public string Glyph_IconFacebook => "\ue958";
        public string Glyph_IconFaq => "\ue959";
        public string Glyph_IconFavorite => "\ue95a";
        public string Glyph_IconFavoriteCheck => "\ue95b";
        public string Glyph_IconFavoriteRed => "\ue95c";
        public string Glyph_IconFilters => "\ue95d";
        public string Glyph_IconFindMyProduct => "\ue95e";
        public string Glyph_IconFingersCrossed => "\ue966";
        /// <summary>
        /// This value is out of sequence with its neighbours, which sit in a lower range. It shows
        /// that the list is not sorted by code point, so collision checks cannot rely on the
        /// ordering.
        /// </summary>
        public string Glyph_IconFingerprint => "\ue9bb";
        public string Glyph_IconFlyer => "\ue967";
        public string Glyph_IconGeoloc => "\ue968";
        public string Glyph_IconGooglePlay => "\ue969";
        public string Glyph_IconHandicap => "\ue96a";
        public string Glyph_IconHelpCenter => "\ue96b";
        public string Glyph_IconHiring => "\ue96c";
        public string Glyph_IconHome => "\ue96d";
        public string Glyph_IconHorizontalCoupon => "\ue96e";
        /// <summary>
        /// This value is also out of sequence, sitting beside Fingerprint's value rather than near
        /// the entries around it.
        /// </summary>
        public string Glyph_IconInfo => "\ue9ba";
        public string Glyph_IconInstagram => "\ue96f";
        public string Glyph_IconItinerary => "\ue970";
        public string Glyph_IconLongArrowLeft => "\ue971";
        public string Glyph_IconLongArrowRight => "\ue972";
        public string Glyph_IconMenu => "\ue973";
        public string Glyph_IconMilk => "\ue974";
        public string Glyph_IconMinus => "\ue975";
        public string Glyph_IconMyFavoriteStore => "\ue976";
        public string Glyph_IconNoPicture => "\ue977";
        public string Glyph_IconNotificationDelivery => "\ue978";
        public string Glyph_IconNotificationGrocery => "\ue979";
        public string Glyph_IconOffers => "\ue97a";
        public string Glyph_IconOpen => "\ue97b";
        public string Glyph_IconPackingPreferences => "\ue97c";
        public string Glyph_IconParking => "\ue97d";
        public string Glyph_IconPeace => "\ue97e";
        public string Glyph_IconPhone => "\ue97f";
        public string Glyph_IconPhoneCode => "\ue980";
        public string Glyph_IconPin => "\ue981";
        public string Glyph_IconPineapple => "\ue982";
        public string Glyph_IconPlus => "\ue98f";
        public string Glyph_IconQuickShop => "\ue990";
        public string Glyph_IconQuickShop1 => "\ue991";
        public string Glyph_IconRecent => "\ue992";
        public string Glyph_IconRoundedCartPlus => "\ue993";
        public string Glyph_IconRoundedCheck => "\ue995";
        public string Glyph_IconRoundedFavorite => "\ue99a";
        public string Glyph_IconRoundedFavoriteAdded => "\ue99d";
        public string Glyph_IconRoundedArrowButtom => "\ue9a0";
        public string Glyph_IconRoundedLongArrowLeft => "\ue9a2";
        public string Glyph_IconRoundedLongArrowRight => "\ue9a4";
        public string Glyph_IconRoundedLongArrowTop => "\ue9a6";
        public string Glyph_IconRoundedMinus => "\ue9a8";
        public string Glyph_IconRoundedPlus => "\ue9aa";
        public string Glyph_IconRoundedShare => "\ue9ac";
        public string Glyph_IconRoundedTrash => "\ue9af";
        public string Glyph_IconHelpCenterOutline => "\ue9b1";
        public string Glyph_IconSearch => "\ue9b2";
        public string Glyph_IconServings => "\ue9b3";
        public string Glyph_IconSettings => "\ue9b4";
        public string Glyph_IconShare => "\ue9b5";
        public string Glyph_IconTime => "\ue9b6";
        public string Glyph_IconVerticalCoupon => "\ue9b7";
        public string Glyph_IconYoutube => "\ue9b8";
        /// <summary>
        /// The last property holds the highest value in use. New code points placed above it will
        /// not collide with any existing entry.
        /// </summary>
        public string Glyph_IconPinRed => "\ue9b9";
    }

    /// <summary>
    /// Provides the font registration list together with the role-based aliases views use. A role
    /// property must return an alias that appears in CustomFonts, otherwise the font it names has
    /// not been registered.
    /// </summary>
    public class FontService : IFontService
    {
        /// <summary>
        /// These internal constants serve both as the registration alias in CustomFonts and as the
        /// value the role properties return. Renaming one therefore updates both places at once,
        /// and other types in the assembly can reference the alias directly.
        /// </summary>
        internal const string FontSyveLin = "FontSyveLin";
        internal const string FontCircularBold = "FontCircularBold";

        /// <summary>
        /// A new list with new descriptors is built on every read, so a caller that modifies the
        /// returned list does not affect later reads. Each descriptor pairs a bundled font file
        /// name with the alias under which it is looked up. The file names must match the font
        /// files shipped with the app.
        /// </summary>
        public List<FontDescriptor> CustomFonts => new List<FontDescriptor>
        {
            new FontDescriptor("FontSyveLin.ttf", FontSyveLin, null),
            new FontDescriptor("CircularStd-Bold.otf", FontCircularBold, null)
        };

        #region M COMMERCE FONTS

        /// <summary>
        /// Headings and special body text both resolve to the bold alias. To give one role a
        /// different typeface, register another descriptor in CustomFonts and return its alias
        /// here.
        /// </summary>
        public string FontHeading => FontCircularBold;

        public string FontBodySpecial => FontCircularBold;

        /// <summary>
        /// Views showing CustomIcons glyphs need this alias as their font family, or the
        /// one-character strings are drawn with an ordinary font.
        /// </summary>
        public string FontCustomIcons => FontSyveLin;

        #endregion
    }

    /// <summary>
    /// Returns image names for icons. Most are fixed literals, while the store open and closed
    /// names embed the current language code read from the translate service at the time of access.
    /// </summary>
    public class IconService : IIconService
    {
        #region Services

        /// <summary>
        /// A static expression-bodied property rather than a field, so DependencyService is queried
        /// on every read and no instance is cached. A language change in the translate service is
        /// seen on the next read. An ITranslateService implementation must be registered before the
        /// language-dependent members are read.
        /// </summary>
        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

        #endregion

        #region VALROLIA M COMMERCE

        /// <summary>
        /// Each name is used as an image source identifier, so the string must match an asset name
        /// shipped with the app.
        /// </summary>
        public string Icon_Sugar_Time => "icon_sugar_time";
        public string Icon_Error_ExclamationPoint => "icon_error_exclamation_mark";
        public string Icon_Error_NoConnection => "icon_error_no_connection";
        public string Icon_Rounded_Exclamation_Bag => "icon_rounded_exclamation_bag";
        #endregion

        #region MCOM PHASE 2

        /// <summary>
        /// These names are plain literals with no language lookup, so they are the same whatever
        /// the current language.
        /// </summary>
        public string Icon_Success_Check => "icon_success_check";
        public string Icon_NoPicture => "icon_no_picture";
        public string Icon_Card => "icon_card";
        public string Icon_VerticalCoupon => "icon_vertical_coupon";

        #endregion

        #region OLD ICONS

        /// <summary>
        /// Most names in this region are plain literals. The *_Selected variants are separate
        /// assets, each paired by name with its unselected counterpart above.
        /// </summary>
        public string Icon_Alarm => "icon_alarm";
        public string Icon_Check => "icon_check";
        public string Icon_Plus => "icon_plus";
        public string Icon_Tag_Stars => "icon_tag_stars";
        public string Icon_Dotted_Coupon => "icon_dotted_coupon";
        public string Icon_Arrow_Down => "icon_arrow_down";
        public string Icon_Contact_Book => "icon_contact_book";
        public string Icon_Offers => "icon_offers";
        public string Icon_Flyer => "icon_flyer";
        public string Icon_Account => "icon_account";
        public string Icon_Aisles => "icon_aisles";
        public string Icon_QuickShop => "icon_quick_shop";
        public string Icon_Offers_Selected => "icon_offers_selected";
        public string Icon_Flyer_Selected => "icon_flyer_selected";
        public string Icon_Account_Selected => "icon_account_selected";
        public string Icon_Aisles_Selected => "icon_aisles_selected";
        public string Icon_QuickShop_Selected => "icon_quick_shop_selected";
        public string Icon_ProductFinder => "icon_find_my_product";
        /// <summary>
        /// The name is built fresh on each read from the language's two-letter code. For example, a
        /// French culture gives "fr" and so "icon_closed_fr", while English gives "icon_closed_en".
        /// An asset must exist for every language the translate service can report.
        /// </summary>
        public string Icon_Store_Closed => $"icon_closed_{_translateService.Language.TwoLetterISOLanguageName}";
        /// <summary>
        /// This follows the same pattern as the closed icon. An English culture yields
        /// "icon_open_en", and the two names always carry the same suffix because both read the
        /// same service property.
        /// </summary>
        public string Icon_Store_Open => $"icon_open_{_translateService.Language.TwoLetterISOLanguageName}";
        public string Icon_FaceId => "icon_face_id";
        public string Icon_ReversePhone => "icon_reverse_phone";
        public string Icon_Maintenance => "icon_maintenance";

        #endregion
    }

    /// <summary>
    /// Returns background image names for category tiles, cards and screens. Only
    /// Image_Wallet_Android depends on the current language, and every other member is a fixed
    /// literal.
    /// </summary>
    public class ImageBackgroundService : IImageBackgroundService
    {
        #region Services

        /// <summary>
        /// Like the one in IconService, this is resolved from DependencyService on every read and
        /// shared statically. Only Image_Wallet_Android uses it here.
        /// </summary>
        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

        #endregion

        #region VALROLIA M COMMERCE

        /// <summary>
        /// Category backgrounds all share the "img_bg_" prefix, followed by the category in snake
        /// case.
        /// </summary>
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

        #endregion

        #region Old ImageBackground

        /// <summary>
        /// Card images come in several variants (rotated, ellipse, without barcode), and each
        /// variant is its own asset rather than a transformation applied in code.
        /// </summary>
        public string ImageBackground_AirMiles_Card_NoInfo => "img_air_miles_card_no_info";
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
        /// Some values carry a file extension (.png, .jpg) while most do not. The string is passed
        /// on unchanged, so it must match the exact form the asset is registered under.
        /// </summary>
        public string ImageBackground_PhoneAppScreen_Red_EN => "img_phone_app_screen.png";
        public string ImageBackground_PhoneAppScreen_Red_FR => "img_phone_app_screen_red_fr";
        public string ImageBackground_PhoneAppScreen_Am_EN => "img_phone_app_screen_am_en";
        public string ImageBackground_PhoneAppScreen_Am_FR => "img_phone_app_screen_am_fr";
        public string ImageBackground_PhoneAppScreen_Sm_EN => "img_phone_app_screen_sm_en";
        public string ImageBackground_PhoneAppScreen_Sm_FR => "img_phone_app_screen_sm_fr";
        public string ImageBackground_SyveLin_Dortevik_Phone_FR => "img_syvelin_dortevik_phone_fr";
        public string ImageBackground_SyveLin_Dortevik_Phone_EN => "img_syvelin_dortevik_phone_en";
        public string ImageBackground_Dots => "img_dots";
        public string ImageBackground_RoundedMen => "img_rounded_men";
        public string ImageBackground_Header_Peppers => "img_header_bg_peppers.jpg";
        public string ImageBackground_AisleButton_ProductFinder => "img_find_my_product";
        public string ImageBackground_ProductFinder_Map => "img_bg_find_my_product_map";
        public string ImageBackground_Purple_Dots_Confirm => "img_purple_dots_confirm";
        public string ImageBackground_Purple_Dots_Phone => "img_purple_dots_phone";
        public string ImageBackground_Infolettre => "img_infolettre";
        public string ImageBackground_Peppers => "img_bg_peppers.jpg";
        public string ImageBackground_StylizedCrowd => "img_stylized_crowd";
        public string ImageBackground_RoundedHands => "img_rounded_hands";
        public string ImageBackground_TileDemoCart => "img_tile_demo_cart";
        public string ImageBackground_TileDemoFavorite => "img_tile_demo_favorite";
        /// <summary>
        /// Although its name has an Icon prefix, callers reach this value through
        /// IImageBackgroundService, not IIconService.
        /// </summary>
        public string Icon_BagExclamation => "icon_bag_exclamation";
        public string ImageBackground_AccountOverviewRedEllipseCircle => "img_bg_account_overview_red_ellipse_circle";
        public string ImageBackground_AccountOverviewRedEllipse => "img_red_ellipse";
        public string ImageBackground_AccountOverviewPurpleEllipse => "img_purple_ellipse";
        public string ImageBackground_AccountOverviewBrownEllipse => "img_brown_ellipse";
        public string ImageBackground_AccountAnonymousPeppers => "img_bg_account_anonymous_peppers.jpg";
        public string ImageBackground_Ellipses => "bg_ellipses";
        /// <summary>
        /// Compares the two-letter language code with the lowercase literal "fr". French selects
        /// the French wallet image, and every other language falls back to English. For example,
        /// "es" gives "android_addwallet_en.svg".
        /// </summary>
        public string Image_Wallet_Android =>
            _translateService.Language.TwoLetterISOLanguageName == "fr" ? "android_addwallet_fr.svg" : "android_addwallet_en.svg";

        #endregion
    }

    /// <summary>
    /// Returns logo image names. Logo_MyReward is the only member that picks between variants by
    /// language, and the remaining members are fixed literals.
    /// </summary>
    public class LogoService : ILogoService
    {
        #region Services

        /// <summary>
        /// Like the other services, this is resolved on each read. Logo_MyReward is the member that
        /// uses it.
        /// </summary>
        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

        #endregion

        #region VALROLIA M COMMERCE

        /// <summary>
        /// Some logo names include a .png extension and others do not. The value is used as
        /// written, so it must match the registered asset name exactly.
        /// </summary>
        public string Logo_Dortevik => "logo_dortevik.png";
        public string Logo_Dortevik_Red => "logo_dortevik_red.png";
        public string Logo_Valrolia => "logo_valrolia";
        public string Logo_ValroliaWhite => "logo_syvelin_white.png";
        public string Logo_ValroliaPlus => "logo_valrolia_plus";
        public string Logo_MyReward_Fr => "logo_ma_recompense";
        public string Logo_MyReward_En => "logo_my_reward";
        /// <summary>
        /// Chooses by the translate service's CurrentLanguage enum rather than by a culture code.
        /// LanguageEnum.French returns Logo_MyReward_Fr ("logo_ma_recompense"), and any other enum
        /// value returns Logo_MyReward_En ("logo_my_reward").
        /// </summary>
        public string Logo_MyReward =>
            _translateService.CurrentLanguage == LanguageEnum.French ? Logo_MyReward_Fr : Logo_MyReward_En;
        /// <summary>
        /// The M logo comes in colour and ellipsis variants, each a separate asset referenced by
        /// its own property.
        /// </summary>
        public string Logo_M_Red => "logo_m";
        public string Logo_M_White => "logo_m_white";
        public string Logo_M_EllipsisRed => "logo_m_ellipsis_red";
        public string Logo_M_EllipsisWhite => "logo_m_ellipsis_white";
        public string Logo_M_EllipsisNegative => "logo_m_ellipsis_negative";
        public string Logo_MyRewards_EllipsisGreen => "logo_my_rewards_ellipsis_green";
        public string Logo_MyRewards_EllipsisWhite => "logo_my_rewards_ellipsis_white";
        public string Logo_MyTastes => "logo_my_tastes";
        public string Logo_Rounded_M => "logo_rounded_m";

        #endregion

        #region Dortevik Phase 2
        /// <summary>
        /// These logos are additional purple and coupon variants of the Dortevik logo, each a fixed
        /// literal.
        /// </summary>
        public string Logo_Dortevik_Ellipsis_Purple => "logo_dortevik_ellipsis_purple";
        public string Logo_Dortevik_Dotted_Coupons => "logo_dortevik_dotted_coupons";
        public string Logo_Dortevik_Rewards => "logo_dortevik_rewards";
        public string Logo_Dortevik_Purple => "logo_dortevik_purple";
        #endregion

        #region OLD LOGO

        /// <summary>
        /// Older logos kept as fixed literals. French and English variants are separate properties,
        /// and the caller must pick the one that fits the current language.
        /// </summary>
        public string Logo_Round_SyveLin => "logo_round_syvelin";
        public string Logo_C_Red => "logo_c_red";
        public string Logo_C_Yellow => "logo_c_yellow";
        public string Logo_Round_FoodBasic => "logo_round_branozo";
        public string Logo_AlimentsPreparesAuQuebec => "logo_aliments_prepares_au_quebec";
        public string Logo_AlimentsDuQuebec => "logo_aliments_du_quebec";
        public string Logo_ProduitIciQuebec => "logo_produit_ici_quebec";
        public string Logo_ProduitIciCanada => "logo_produit_ici_canada";
        public string Logo_LifeSmartMieuxEtre => "logo_lifesmart_mieux_etre.png";
        public string Logo_FreshToGo_Horizontal_GreyBackground_Fr => "logo_tout_pret_tout_frais_horizontal_fond_gris";
        public string Logo_FreshToGo_HorizontalTagline_GreyBackground_Fr => "logo_tout_pret_tout_frais_horizontal_tagline_fond_gris";
        public string Logo_FreshToGo_Vertical_Fr => "logo_tout_pret_tout_frais_vertical";
        public string Logo_FreshToGo_Horizontal_Fr => "logo_tout_pret_tout_frais_horizontal";
        public string Logo_FreshToGo_HorizontalTagline_Fr => "logo_tout_pret_tout_frais_horizontal_tagline";
        /// <summary>
        /// The English Fresh To Go names follow a different naming scheme from the French ones
        /// above, so the pairs cannot be derived from each other by swapping a suffix.
        /// </summary>
        public string Logo_FreshToGo_GreyBackground_En => "logo_fresh_to_go_grey_bg";
        public string Logo_FreshToGo_HorizontalTagline_GreyBackground_En => "logo_fresh_to_go_tagline_grey_bg";
        public string Logo_FreshToGo_En => "logo_fresh_to_go";
        public string Logo_FreshToGo_HorizontalTagline_En => "logo_fresh_to_go_tagline";
        public string Logo_AirMiles => "logo_air_miles";
        public string Logo_AirMilesCash => "logo_airmiles_cash";
        public string Logo_AirMilesDreamPlum => "logo_airmiles_dream_plum";
        public string Logo_ValroliaThunderBucks => "logo_valrolia_thunder_bucks";

        #endregion
    }

    /// <summary>
    /// Returns image names for decorative shapes such as dots, curves, ellipses, arrows and barcode
    /// overlays. It holds no state and has no language logic, so every read returns the same
    /// literal.
    /// </summary>
    public class ShapeService : IShapeService
    {
        #region OLD SHAPE

        /// <summary>
        /// Small, medium and large dot rows are separate assets rather than one image scaled in
        /// code.
        /// </summary>
        public string Shape_HorizontalDots_Small => "img_hr_dots_small";
        public string Shape_HorizontalDots_Medium => "img_hr_dots_medium";
        public string Shape_HorizontalDots_Large => "img_hr_dots_large";
        public string Shape_ArrowLeft => "img_arrow_left";
        public string Shape_ArrowLeft_Dortevik_Purple => "img_arrow_left_dortevik_purple";
        public string Shape_ArrowLeft_Dortevik_Blue => "img_arrow_left_dortevik_blue";
        public string Shape_ArrowLeft_Dortevik_Orange => "img_arrow_left_dortevik_orange";
        public string Shape_ArrowLeft_SansDortevik_Red => "img_arrow_left_sansmoi_red";
        public string Shape_OrangeCurve => "img_ext_orange_curve";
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
        /// This value includes a .png extension while its neighbours do not, so it must be kept in
        /// this exact form to match its asset.
        /// </summary>
        public string Shape_BarCodeTileShadow => "ombre.png";
        /// <summary>
        /// The plain and success corner overlays are two distinct assets, and the caller decides
        /// which one to show.
        /// </summary>
        public string Shape_BarCodeOverlayCorners => "scanning_corners";
        public string Shape_BarCodeOverlayCorners_Success => "scanning_corners_success";
        public string Shape_GreyBubble => "grey_bubble";

        #endregion
    }

    /// <summary>
    /// Returns image names for product tags. Many wine and beer descriptors come as _Fr and _En
    /// pairs, and this class contains no language selection, so callers must choose the variant for
    /// the current language themselves.
    /// </summary>
    public class TagService : ITagService
    {
        #region OLD TAG

        /// <summary>
        /// The generic tag names are language-neutral literals with no French or English
        /// counterpart.
        /// </summary>
        public string Tag_Save => "tag_save";
        public string Tag_Promo => "tag_promo";
        public string Tag => "tag";
        public string TagYourPoints_Fr => "tag_vos_points";
        public string Tag_AddCoupon => "tag_coupon_add";
        public string Tag_FilledCoupon => "tag_coupon_filled";
        /// <summary>
        /// Wine and beer descriptor names do not follow one pattern across languages. Some French
        /// names end in _fr and some do not, so each name must be copied exactly rather than built
        /// from a rule.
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
        /// <summary>
        /// The beer tags follow the same _Fr/_En pairing as the wine tags above.
        /// </summary>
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
        /// The map pin tag is a single language-neutral asset.
        /// </summary>
        public string Tag_MapPin => "tag_pin_syvelin";

        #endregion
    }
}
