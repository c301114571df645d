/*
 * Supplies resource names for background images: grocery-category backdrops, loyalty card art,
 * account and promotional decorations, and an Android wallet button. Each property returns a fixed
 * string except Image_Wallet_Android, which picks a file by the current language. That language
 * comes from a translate service fetched from DependencyService on each read. Most names have no
 * extension, while a few carry .jpg or .svg; each value must match the packaged asset's name
 * exactly as written.
 */
using Food.Resources.Services;
using JalbeRa.Resources.TranslateService;
using Microsoft.Maui.Controls;

namespace Food.Resources.Valrolia.Services.Implementations
{
    public class ImageBackgroundService : IImageBackgroundService
    {
        /// <summary>
        /// Looked up anew on every access, as in the other services; here only Image_Wallet_Android
        /// reads it.
        /// </summary>
        static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

        /// <summary>
        /// Category backdrops whose names parallel the category glyphs in CustomIcons, such as
        /// Pantry, FruitsAndVegetables and Beverages. PreparedMeals has no glyph of that exact
        /// name.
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
        /// <summary>
        /// Returns an icon-prefixed name even though it sits among background images.
        /// </summary>
        public string Icon_BagExclamation => "icon_bag_exclamation";
        /// <summary>
        /// Card art comes in variants per program: plain, rotated and ellipse, plus no-barcode for
        /// AirMiles and ThunderBucks and no-info for AirMiles. The caller picks the variant it
        /// needs.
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

        public string ImageBackground_AccountOverviewRedEllipseCircle => "img_bg_account_overview_red_ellipse_circle";
        public string ImageBackground_AccountOverviewRedEllipse => "img_red_ellipse";
        public string ImageBackground_AccountOverviewPurpleEllipse => "img_purple_ellipse";
        public string ImageBackground_AccountOverviewBrownEllipse => "img_brown_ellipse";

        /// <summary>
        /// Language variants are exposed as separate _EN and _FR members. Unlike
        /// Image_Wallet_Android, nothing here selects between them, so the caller must choose by
        /// language.
        /// </summary>
        public string ImageBackground_PhoneAppScreen_Red_EN => "img_phone_app_screen_red_en";
        public string ImageBackground_PhoneAppScreen_Red_FR => "img_phone_app_screen_red_fr";
        public string ImageBackground_PhoneAppScreen_Am_EN => "img_phone_app_screen_am_en";
        public string ImageBackground_PhoneAppScreen_Am_FR => "img_phone_app_screen_am_fr";
        public string ImageBackground_PhoneAppScreen_Sm_EN => "img_phone_app_screen_sm_en";
        public string ImageBackground_PhoneAppScreen_Sm_FR => "img_phone_app_screen_sm_fr";

        /// <summary>
        /// These three, and ImageBackground_Header_Peppers below, return empty strings instead of
        /// resource names, so callers must cope with an empty name.
        /// </summary>
        public string ImageBackground_AccountAnonymousPeppers => string.Empty;
        public string ImageBackground_SyveLin_Dortevik_Phone_FR => string.Empty;
        public string ImageBackground_SyveLin_Dortevik_Phone_EN => string.Empty;
        public string ImageBackground_Dots => "img_dots";
        public string ImageBackground_Ellipses => "bg_ellipses";
        public string ImageBackground_RoundedMen => "img_rounded_men";

        public string ImageBackground_Header_Peppers => string.Empty;

        public string ImageBackground_AisleButton_ProductFinder => "img_find_my_product";
        public string ImageBackground_ProductFinder_Map => "img_bg_find_my_product_map";
        public string ImageBackground_Purple_Dots_Confirm => "img_purple_dots_confirm";
        public string ImageBackground_Purple_Dots_Phone => "img_purple_dots_phone";
        public string ImageBackground_Infolettre => "img_infolettre";

        /// <summary>
        /// Unlike most members, these four include the .jpg extension, so each string must match
        /// the full file name.
        /// </summary>
        public string ImageBackground_Plums => "img_bg_plums.jpg";
        public string ImageBackground_Plums_Blurry => "img_bg_plums_blurry.jpg";
        public string ImageBackground_Raspberries => "img_bg_raseberries.jpg";
        public string ImageBackground_Raspberries_Blurry => "img_bg_raspberries_blurry.jpg";
        public string ImageBackground_StylizedCrowd => "img_stylized_crowd";
        public string ImageBackground_RoundedHands => "img_rounded_hands";
        public string ImageBackground_TileDemoCart => "img_tile_demo_cart";
        public string ImageBackground_TileDemoFavorite => "img_tile_demo_favorite";

        /// <summary>
        /// Compares the two-letter ISO language name to "fr" using C# string equality, which is
        /// ordinal and case-sensitive. "fr" gives android_addwallet_fr.svg, and any other value,
        /// such as "en" or "es", falls back to android_addwallet_en.svg.
        /// </summary>
        public string Image_Wallet_Android => _translateService.Language.TwoLetterISOLanguageName == "fr" ? "android_addwallet_fr.svg" : "android_addwallet_en.svg";
    }
}
