using System.Collections.Generic;
using Food.Resources.Fonts;
using Food.Resources.Palette;
using Food.Resources.Services;
using Food.Resources.Theme;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using Microsoft.Maui.Hosting;
using JalbeRa;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Enums;
using static Microsoft.Maui.Controls.Button;

namespace Food.Resources
{
    //A C# static class is similar to a C# class in that it is a data structure that defines data members and function members.
    //Unlike classes, however, static classes cannot be instantiated (i.e. created), and all member of a static class must be declared as static.
    //The static modifier is used with classes, fields, methods, properties, operators, events, and constructors in c#.
    //The static modifier indicates that the declared member belongs to a type itself instead of to a specific object.
    //You can use modifiers to specify the accessibility of types and members, the inheritance and polymorphism of members, and other information.
    public static class StaticResource
    {
        /*---------TERMINAL---------*/
        #region FONTS

        public const string FontHafferBold = "FontHafferBold";
        /// <summary>
        /// The font aliases are the keys that SharedFonts registers. Each one must stay identical
        /// to the second argument of its FontDescriptor, or text styled with it falls back to the
        /// system font.
        /// </summary>
        public const string FontHafferMedium = "FontHafferMedium";
        public const string FontHafferRegular = "FontHafferRegular";

        /// <summary>
        /// The number is the Roboto weight and a trailing "i" marks the italic file. For example,
        /// FontRoboto500i is registered from "Roboto-MediumItalic-500.ttf".
        /// </summary>
        public const string FontRoboto100 = "FontRoboto100";
        public const string FontRoboto100i = "FontRoboto100i";
        public const string FontRoboto300 = "FontRoboto300";
        public const string FontRoboto300i = "FontRoboto300i";
        public const string FontRoboto400 = "FontRoboto400";
        public const string FontRoboto400i = "FontRoboto400i";
        public const string FontRoboto500 = "FontRoboto500";
        public const string FontRoboto500i = "FontRoboto500i";
        public const string FontRoboto700 = "FontRoboto700";
        public const string FontRoboto700i = "FontRoboto700i";
        public const string FontRoboto900 = "FontRoboto900";
        public const string FontRoboto900i = "FontRoboto900i";

        /// <summary>
        /// Registered from "Barlow-BoldItalic.ttf" in SharedFonts.
        /// </summary>
        public const string FontBarlowBoldItalic = "FontBarlowBoldItalic";

        /// <summary>
        /// These are named aliases that point at the weight constants, not separate fonts. For
        /// example, FontRobotoRegular holds the same string as FontRoboto400, so both select the
        /// same registered file.
        /// </summary>
        public const string FontRobotoRegular = "FontRoboto400";
        public const string FontRobotoMedium = "FontRoboto500";
        public const string FontRobotoBold = "FontRoboto700";

        /// <summary>
        /// These are raw code points. They only draw the intended arrow when the label's font
        /// contains them at those positions.
        /// </summary>
        public const string IconArrowDown_FontAwesome400 = "\uF063";
        public const string IconArrowUp_FontAwesome400 = "\uF062";

        #endregion

        /*---------THEME---------*/

        #region SHADOW

        /// <summary>
        /// Shadow corner radius.
        /// </summary>
        public const float ShadowFrameUniformCornerRadius = 8;

        /// <summary>
        /// Gets the shadow opacity.
        /// </summary>
        /// <value>The shadow opacity.</value>
        public const float ShadowFrameShadowOpacity = 0.16f;

        /// <summary>
        /// Gets the shadow color.
        /// </summary>
        /// <value>The shadow color.</value>
        public static readonly Color ShadowFrameShadowColor = Colors.Black;

        /// <summary>
        /// Gets the shadow offset.
        /// </summary>
        /// <value>The shadow offset.</value>
        public static readonly Point ShadowFrameShadowOffset = new Point(0, 10);

        /// <summary>
        /// Shadow gradient start point
        /// </summary>
        public static readonly Point DrawerGridShadowStartPoint = new Point(0, 0);

        /// <summary>
        /// Shadow gradient end point
        /// </summary>
        public static readonly Point DrawerGridShadowEndPoint = new Point(0, 1);

        /// <summary>
        /// Shadow gradient padding
        /// </summary>
        public const double DrawerGridShadowPaddingTop = 8;

        /// <summary>
        /// Shadow gradient stops
        /// </summary>
        public static readonly GradientStopCollection DrawerGridShadowGradientStops = new GradientStopCollection()
        {
            new GradientStop(Colors.Transparent, 0.0f),
            new GradientStop(ShadowFrameShadowColor, 0.24f)
        };

        #endregion

        //Aislles PassThrough
        public static CornerRadius AdCarouselViewCornerRadius => _offersView_HeaderTheme.AdCarouselViewCornerRadius;

        /// <summary>
        /// Gets the down loaded image cache duration.
        /// </summary>
        /// <value>The down loaded image cache duration.</value>
        public static readonly System.TimeSpan? DownloadedImageCacheDuration = System.TimeSpan.FromDays(7);

        #region MAP

        /// <summary>
        /// Pin sizes are kept per platform and read from the map theme on each access. The iOS and
        /// Android values can be changed independently of each other.
        /// </summary>
        public static int PiniOSWidth => _mapTheme.PiniOSWidth;
        public static int PiniOSHeight => _mapTheme.PiniOSHeight;

        /// <summary>
        /// Android counterpart of the iOS pin size above.
        /// </summary>
        public static int PinAndroidWidth => _mapTheme.PinAndroidWidth;
        public static int PinAndroidHeight => _mapTheme.PinAndroidHeight;

        #endregion

        #region AISLE GLYPH

        /// <summary>
        /// This is a field, not a property, so its value is read once when the class is first
        /// touched and then kept. The color palette service must therefore be registered before any
        /// StaticResource member is used. A palette change made later does not reach this value,
        /// unlike the computed colors further down.
        /// </summary>
        public static Color Aisle_BlueColor = _colorPaletteService.Colors.Aisle_Blue;

        /// <summary>
        /// Fallback glyph for ids that GetAisleGlyph does not know. It always uses the fixed pantry
        /// code point, whatever the banner.
        /// </summary>
        private static string Aisle_Unknown_Glyph => Glyph_IconPantry;

        /// <summary>
        /// Fallback tint for unknown aisle ids. It is computed from the palette service on each
        /// call.
        /// </summary>
        private static Color Aisle_Unknown_Color => Aisle_OrangeColor;

        /// <summary>
        /// Maps an aisle id to its glyph and tint. Matching is exact and case-sensitive, so "1" or
        /// "pl01" do not match. A null or unknown id falls to the last arm and gets the pantry
        /// glyph in the aisle orange. Each known arm returns the tuple exactly as the banner's
        /// aisle service supplies it.
        /// </summary>
        public static (string, Color) GetAisleGlyph(string aisleId)
        {
            return aisleId switch
            {
                "000001" => _aislesService.Icon_Aisles_MeatAndPoultry,
                "000002" => _aislesService.Icon_Aisles_Beverages,
                "000003" => _aislesService.Icon_Aisles_PetCare,
                "000005" => _aislesService.Icon_Aisles_HealthAndBeauty,
                "000006" => _aislesService.Icon_Aisles_FruitsAndVegetables,
                "000007" => _aislesService.Icon_Aisles_FishAndSeafood,
                "000008" => _aislesService.Icon_Aisles_DairyAndEggs,
                "000009" => _aislesService.Icon_Aisles_DeliAndPreparedMeals,
                "000010" => _aislesService.Icon_Aisles_Pantry,
                "000011" => _aislesService.Icon_Aisles_Frozen,
                "000012" => _aislesService.Icon_Aisles_BreadAndBakeryProducts,
                "000013" => _aislesService.Icon_Aisles_Snacks,
                "000014" => _aislesService.Icon_Aisles_HouseholdAndCleaning,
                "000015" => _aislesService.Icon_Aisles_Pharmacy,
                "000017" => _aislesService.Icon_Aisles_OrganicGroceries,
                "000018" => _aislesService.Icon_Aisles_BeerAndWine,
                "000019" => _aislesService.Icon_Aisles_WorldCuisine,
                "000020" => _aislesService.Icon_Aisles_Baby,
                "000021" => _aislesService.Icon_Aisles_VeganAndVegetarianFood,
                "000022" => _aislesService.Icon_Aisles_Natures_Signatures,
                "000024" => _aislesService.Icon_Aisles_MagazinesAndBooks,
                "000025" => _aislesService.Icon_Aisles_Cooked_Meals,
                "000026" => _aislesService.Icon_Aisles_Wholesale,
                "PL01" => _aislesService.Icon_Aisles_LotteryTickets,
                "LQ01" => _aislesService.Icon_Aisles_UnlimitedDelivery,
                _ => new ValueTuple<string, Color>(Aisle_Unknown_Glyph, Aisle_Unknown_Color)
            };
        }

        /// <summary>
        /// Returns the aisle's background image. The string properties it picks from convert to
        /// ImageSource implicitly. Unknown or null ids, and aisles that have a glyph but no case
        /// here, return null, so callers must accept a missing background.
        /// </summary>
        public static ImageSource GetAisleBackground(string aisleId)
        {
            return aisleId switch
            {
                "000001" => ImageBackground_MeatAndPoultry,
                "000002" => ImageBackground_Beverages,
                "000003" => ImageBackground_PetCare,
                "000005" => ImageBackground_HealthAndBeauty,
                "000006" => ImageBackground_FruitsAndVegetables,
                "000007" => ImageBackground_FishAndSeafood,
                "000008" => ImageBackground_DairyAndEggs,
                "000009" => ImageBackground_DeliAndPreparedMeals,
                "000010" => ImageBackground_Pantry,
                "000011" => ImageBackground_Frozen,
                "000012" => ImageBackground_BreadAndBakeryProducts,
                "000013" => ImageBackground_Snacks,
                "000014" => ImageBackground_HouseholdAndCleaning,
                "000015" => ImageBackground_Pharmacy,
                "000017" => ImageBackground_OrganicGroceries,
                "000018" => ImageBackground_BeerAndWine,
                "000019" => ImageBackground_WorldCuisine,
                "000020" => ImageBackground_Baby,
                "000021" => ImageBackground_VeganAndVegetarianFood,
                "PL01" => ImageBackground_LotteryTickets,
                _ => default
            };
        }

        /// <summary>
        /// Resolved through DependencyService on every access and never cached here. The banner's
        /// implementation must be registered before any aisle lookup runs.
        /// </summary>
        private static IAislesService _aislesService => DependencyService.Get<IAislesService>();

        // Tersiary
        private static IOffersView_HeaderTheme _offersView_HeaderTheme => DependencyService.Get<IOffersView_HeaderTheme>();

        /// <summary>
        /// Resolved on every access, like the other theme services in this class.
        /// </summary>
        private static IMapTheme _mapTheme => DependencyService.Get<IMapTheme>();

        #endregion

        /*---------FONT---------*/

        #region ICON FONT

        private static ICustomIcons _customIcons => DependencyService.Get<ICustomIcons>();

        /// <summary>
        /// Gets the glyph_ icon 24 hours.
        /// </summary>
        /// <value>The glyph_ icon 24 hours.</value>
        public static string Glyph_Icon24Hours => _customIcons.Glyph_Icon24Hours;

        public static string Glyph_IconAccount => _customIcons.Glyph_IconAccount;

        public static string Glyph_IconAisles => _customIcons.Glyph_IconAisles;

        public static string Glyph_IconAppStoreIos => _customIcons.Glyph_IconAppStoreIos;

        public static string Glyph_IconArrowBottom => _customIcons.Glyph_IconArrowBottom;

        public static string Glyph_IconArrowLeft => _customIcons.Glyph_IconArrowLeft;

        public static string Glyph_IconArrowRight => _customIcons.Glyph_IconArrowRight;

        public static string Glyph_IconArrowTop => _customIcons.Glyph_IconArrowTop;

        public static string Glyph_IconBag => _customIcons.Glyph_IconBag;

        public static string Glyph_IconBarcode => _customIcons.Glyph_IconBarcode;

        public static string Glyph_IconCamera => _customIcons.Glyph_IconCamera;

        public static string Glyph_IconCard => _customIcons.Glyph_IconCard;

        public static string Glyph_IconCardLogo => _customIcons.Glyph_IconCardLogo;

        public static string Glyph_IconCart => _customIcons.Glyph_IconCart;

        public static string Glyph_IconCartCheck => _customIcons.Glyph_IconCartCheck;

        public static string Glyph_IconCartPlus => _customIcons.Glyph_IconCartPlus;

        public static string Glyph_IconCheck => _customIcons.Glyph_IconCheck;

        public static string Glyph_IconCheckLong => _customIcons.Glyph_IconCheckLong;

        public static string Glyph_IconClose => _customIcons.Glyph_IconClose;

        public static string Glyph_IconCookingTime => _customIcons.Glyph_IconCookingTime;

        public static string Glyph_IconCouponAdd => _customIcons.Glyph_IconCouponAdd;

        public static string Glyph_IconCouponRemove => _customIcons.Glyph_IconCouponRemove;

        public static string Glyph_IconDelete => _customIcons.Glyph_IconDelete;

        public static string Glyph_IconEarth => _customIcons.Glyph_IconEarth;

        public static string Glyph_IconError => _customIcons.Glyph_IconError;

        public static string Glyph_IcojalbeRa => _customIcons.Glyph_IcojalbeRa;

        /// <summary>
        /// Reuses the right-arrow glyph rather than reading its own entry from the custom icon
        /// service.
        /// </summary>
        public static string Glyph_IconExternalLink => Glyph_IconArrowRight;

        public static string Glyph_IconExport => _customIcons.Glyph_IconExport;

        public static string Glyph_IconFacebook => _customIcons.Glyph_IconFacebook;

        public static string Glyph_IconFaq => _customIcons.Glyph_IconFaq;

        public static string Glyph_IconFavorite => _customIcons.Glyph_IconFavorite;

        public static string Glyph_IconFavoriteCheck => _customIcons.Glyph_IconFavoriteCheck;

        public static string Glyph_IconFavoriteRed => _customIcons.Glyph_IconFavoriteRed;

        public static string Glyph_IconFilters => _customIcons.Glyph_IconFilters;

        public static string Glyph_IconFingerprint => _customIcons.Glyph_IconFingerprint;

        public static string Glyph_IconFlyer => _customIcons.Glyph_IconFlyer;

        public static string Glyph_IconGeoloc => _customIcons.Glyph_IconGeoloc;

        public static string Glyph_IconGooglePlay => _customIcons.Glyph_IconGooglePlay;

        public static string Glyph_IconHandicap => _customIcons.Glyph_IconHandicap;

        public static string Glyph_IconHelpCenter => _customIcons.Glyph_IconHelpCenter;

        public static string Glyph_IconHiring => _customIcons.Glyph_IconHiring;

        public static string Glyph_IconHome => _customIcons.Glyph_IconHome;

        public static string Glyph_IconInstagram => _customIcons.Glyph_IconInstagram;

        public static string Glyph_IconItinerary => _customIcons.Glyph_IconItinerary;

        /// <summary>
        /// Reuses the menu glyph, so changing Glyph_IconMenu changes this one too.
        /// </summary>
        public static string Glyph_IconLineHeight => Glyph_IconMenu;

        public static string Glyph_IconLongArrowLeft => _customIcons.Glyph_IconLongArrowLeft;

        public static string Glyph_IconLongArrowRight => _customIcons.Glyph_IconLongArrowRight;

        public static string Glyph_IconMenu => _customIcons.Glyph_IconMenu;

        public static string Glyph_IconMinus => _customIcons.Glyph_IconMinus;

        public static string Glyph_IconMyFavoriteStore => _customIcons.Glyph_IconMyFavoriteStore;

        public static string Glyph_IconNotificationDelivery => _customIcons.Glyph_IconNotificationDelivery;

        public static string Glyph_IconNotificationGrocery => _customIcons.Glyph_IconNotificationGrocery;

        public static string Glyph_IconOffers => _customIcons.Glyph_IconOffers;

        public static string Glyph_IconParking => _customIcons.Glyph_IconParking;

        public static string Glyph_IconPhone => _customIcons.Glyph_IconPhone;

        public static string Glyph_IconPhoneCode => _customIcons.Glyph_IconPhoneCode;

        public static string Glyph_IconPin => _customIcons.Glyph_IconPin;

        public static string Glyph_IconPlus => _customIcons.Glyph_IconPlus;

        public static string Glyph_IconQuickShop => _customIcons.Glyph_IconQuickShop;

        public static string Glyph_IconRecent => _customIcons.Glyph_IconRecent;

        public static string Glyph_IconHelpCenterOutline => _customIcons.Glyph_IconHelpCenterOutline;

        public static string Glyph_IconSearch => _customIcons.Glyph_IconSearch;

        public static string Glyph_IconServings => _customIcons.Glyph_IconServings;

        public static string Glyph_IconSettings => _customIcons.Glyph_IconSettings;

        public static string Glyph_IconShare => _customIcons.Glyph_IconShare;

        public static string Glyph_IconTime => _customIcons.Glyph_IconTime;

        public static string Glyph_IconYoutube => _customIcons.Glyph_IconYoutube;

        /// <summary>
        /// From here on, many glyphs are fixed code points rather than values from _customIcons.
        /// They are the same for every banner and only render with an icon font that maps them.
        /// </summary>
        public static string Glyph_IconBaby => "\uE908";

        public static string Glyph_IconBeerAndWine => "\uE90B";

        public static string Glyph_IconBeverages => "\uE90C";

        public static string Glyph_IconBreadAndBakeryProducts => "\uE90D";

        public static string Glyph_IconCookedMeals => "\uE917";

        public static string Glyph_IconDairyAndEggs => "\uE91B";

        public static string Glyph_IconDeliAndPreparedMeals => "\uE91D";

        public static string Glyph_IconFishAndSeafood => "\uE928";

        public static string Glyph_IconFrozen => "\uE92A";

        public static string Glyph_IconFruitsAndVegetables => "\uE92B";

        public static string Glyph_IconHealthAndBeauty => "\uE92F";

        public static string Glyph_IconHouseholdAndCleaning => "\uE933";

        public static string Glyph_IconInfo => _customIcons.Glyph_IconInfo;

        public static string Glyph_IconLotteryTickets => "\uE938";

        public static string Glyph_IconLovedProducts => "\uE939";

        public static string Glyph_IconMagazinesAndBooks => "\uE93A";

        public static string Glyph_IconMeatAndPoultry => "\uE93B";

        public static string Glyph_IconNaturesSignature => "\uE93F";

        public static string Glyph_IconOrganicGroceries => "\uE943";

        public static string Glyph_IconPantry => "\uE944";

        public static string Glyph_IconPetCare => "\uE946";

        public static string Glyph_IconPharmacy => "\uE947";

        public static string Glyph_IconSnacks => "\uE953";

        public static string Glyph_IconUnlimitedDelivery => "\uE955";
        
        public static string Glyph_IconValuePack => "\uE956";

        public static string Glyph_IconVeganAndVegetarianFood => "\uE957";

        public static string Glyph_IconWorldCuisine => "\uE958";

        /// <summary>
        /// The tag glyphs form a consecutive run of code points. A new tag inserted in the middle
        /// would shift nothing here, but it must match the icon font's own mapping.
        /// </summary>
        public static string Glyph_TagAncientGrains => "\uE95A";

        public static string Glyph_TagBaseDePlante => "\uE95B";

        public static string Glyph_TagBrownRiceSyrup => "\uE95C";

        public static string Glyph_TagCaffeineFree => "\uE95D";

        public static string Glyph_TagCoconutSugar => "\uE95E";

        public static string Glyph_TagErable => "\uE95F";

        public static string Glyph_TagExcellentSourceOfCalcium => "\uE960";

        public static string Glyph_TagExcellentSourceOfIron => "\uE961";

        public static string Glyph_TagFaibleFodmap => "\uE962";

        public static string Glyph_TagFaibleTeneurEnCholesterol => "\uE963";

        public static string Glyph_TagFairtrade => "\uE964";

        public static string Glyph_TagFatFree => "\uE965";

        public static string Glyph_TagFoodSourceOfIron => "\uE966";

        public static string Glyph_TagFruitDuMoine => "\uE967";

        public static string Glyph_TagGlutenFree => "\uE968";

        public static string Glyph_TagGoodSourceOfCalcium => "\uE969";

        public static string Glyph_TagGoodSourceOfVitaminC => "\uE96A";

        public static string Glyph_TagHalal => "\uE96B";

        public static string Glyph_TagHighSourceOfFibre => "\uE96C";

        public static string Glyph_TagHoney => "\uE96D";

        public static string Glyph_TagKasher => "\uE96E";

        public static string Glyph_TagKeto => "\uE96F";

        public static string Glyph_TagLactoseFree => "\uE970";

        public static string Glyph_TagLowFodmap => "\uE971";

        public static string Glyph_TagLowInCholesterol => "\uE972";

        public static string Glyph_TagMaple => "\uE973";

        public static string Glyph_TagMonkFruit => "\uE974";

        public static string Glyph_TagNatural => "\uE975";

        public static string Glyph_TagNaturel => "\uE976";

        public static string Glyph_TagNectarAgave => "\uE977";

        public static string Glyph_TagNoArtificialColours => "\uE978";

        public static string Glyph_TagNoArtificialFlavours => "\uE979";

        public static string Glyph_TagNoArtificialNitrates => "\uE97A";

        public static string Glyph_TagNonGmo => "\uE97B";

        public static string Glyph_TagNonSucre => "\uE97C";

        public static string Glyph_TagNoPalmOil => "\uE97D";

        public static string Glyph_TagNoPreservatives => "\uE97E";

        public static string Glyph_TagNoSugarAdded => "\uE97F";

        public static string Glyph_TagNoTartrazine => "\uE980";

        public static string Glyph_TagOrganic => "\uE981";

        public static string Glyph_TagPaleo => "\uE982";

        public static string Glyph_TagPescatarian => "\uE983";

        public static string Glyph_TagPescetarien => "\uE984";

        public static string Glyph_TagPlantBased => "\uE985";

        public static string Glyph_TagProtein => "\uE986";

        public static string Glyph_TagProteine => "\uE987";

        public static string Glyph_TagSansAgentsDeConservation => "\uE988";

        public static string Glyph_TagSansCafeine => "\uE989";

        public static string Glyph_TagSansColorantsArtificiels => "\uE98A";

        public static string Glyph_TagSansGras => "\uE98B";

        public static string Glyph_TagSansHuileDePalme => "\uE98C";

        public static string Glyph_TagSansNitriteArtificiels => "\uE98D";

        public static string Glyph_TagSansOgm => "\uE98E";

        public static string Glyph_TagSansSaveursArtificielles => "\uE98F";

        public static string Glyph_TagSansSucreAjoute => "\uE990";

        public static string Glyph_TagSodiumFree => "\uE991";

        public static string Glyph_TagSourceDeFer => "\uE992";

        public static string Glyph_TagSourceEleveeDeFer => "\uE993";

        public static string Glyph_TagSourceOfCalcium => "\uE994";

        public static string Glyph_TagSourceOfFibre => "\uE995";

        public static string Glyph_TagSourceOfIron => "\uE996";

        public static string Glyph_TagSourceOfVitaminC => "\uE997";

        public static string Glyph_TagSourceTresEleveeDeFer => "\uE998";

        public static string Glyph_TagUnsweetened => "\uE999";

        public static string Glyph_TagVegan => "\uE99A";

        public static string Glyph_TagVegetarian => "\uE99B";

        public static string Glyph_TagVegetarien => "\uE99C";

        public static string Glyph_TagVeryHighSourceOfFibre => "\uE99D";

        public static string Glyph_TagVeryHighSourceOfVitaminC => "\uE99E";

        public static string Glyph_TagWholeGrains => "\uE99F";

        /// <summary>
        /// Reuses the coupon-remove glyph.
        /// </summary>
        public static string Glyph_IconCalendar => Glyph_IconCouponRemove;

        #endregion

        /// <summary>
        /// Resolved on every access. Fonts and all the font alias properties below depend on it
        /// being registered first.
        /// </summary>
        private static IFontService _fontService => DependencyService.Get<IFontService>();

        /// <summary>
        /// Registers the shared font files first, then the banner's own fonts. It is meant to be
        /// called from the MAUI font configuration step at startup, before any text is drawn.
        /// </summary>
        public static void Fonts(IFontCollection collection)
        {
            // SharedFonts builds a new list on each read, so nothing here is shared between calls.
            collection.AddRange(SharedFonts);
            // The banner service supplies the fonts that differ per store brand. Its aliases
            // should not reuse the shared alias strings above.
            collection.AddRange(_fontService.CustomFonts);
        }

        /// <summary>
        /// A fresh list is created on every access. The file names must match font assets bundled
        /// with the app.
        /// </summary>
        public static List<FontDescriptor> SharedFonts => new()
        { //SHARED
            new FontDescriptor("Haffermoi-Bold.otf", FontHafferBold, null),
            new FontDescriptor("Haffermoi-Regular.otf", FontHafferRegular, null),
            new FontDescriptor("Haffermoi-SemiBold.otf", FontHafferMedium, null),

            new FontDescriptor("Roboto-Thin-100.ttf", FontRoboto100, null),
            new FontDescriptor("Roboto-ThinItalic-100.ttf", FontRoboto100i, null),
            new FontDescriptor("Roboto-Light-300.ttf", FontRoboto300, null),
            new FontDescriptor("Roboto-LightItalic-300.ttf", FontRoboto300i, null),
            new FontDescriptor("Roboto-Regular-400.ttf", FontRoboto400, null),
            new FontDescriptor("Roboto-Italic-400.ttf", FontRoboto400i, null),
            new FontDescriptor("Roboto-Medium-500.ttf", FontRoboto500, null),
            new FontDescriptor("Roboto-MediumItalic-500.ttf", FontRoboto500i, null),
            new FontDescriptor("Roboto-Bold-700.ttf", FontRoboto700, null),
            new FontDescriptor("Roboto-BoldItalic-700.ttf", FontRoboto700i, null),
            new FontDescriptor("Roboto-Black-900.ttf", FontRoboto900, null),
            new FontDescriptor("Roboto-BlackItalic-900.ttf", FontRoboto900i, null),

            new FontDescriptor("Barlow-BoldItalic.ttf", FontBarlowBoldItalic, null)
        };

        #region FONT

        /// <summary>
        /// These are role-based aliases, such as heading or body, that the banner's font service
        /// decides. Views bind to these rather than to a specific font so that each brand can
        /// choose its own typeface.
        /// </summary>
        public static string FontHeading => _fontService.FontHeading;
        public static string FontJoinProgram => _fontService.FontJoinProgram;
        public static string FontBodyMedium => _fontService.FontBodyMedium;
        public static string FontBodyBold => _fontService.FontBodyBold;
        public static string FontBodyRegular => _fontService.FontBodyRegular;
        public static string FontBodySpecial => _fontService.FontBodySpecial;
        public static string FontBodySpecialBig => _fontService.FontBodySpecialBig;
        public static string FontButtons => _fontService.FontButtons;
        public static string FontSmallButtons => _fontService.FontSmallButtons;
        /// <summary>
        /// Font alias for the custom icon glyphs. Labels that show Glyph_* strings need this font
        /// to draw them.
        /// </summary>
        public static string FontCustomIcons => _fontService.FontCustomIcons;
        public static string FontDortevikBrand => _fontService.FontDortevikBrand;
        public static string FontDortevikBrandMedium => _fontService.FontDortevikBrandMedium;
        public static string FontDortevikBrandRegular => _fontService.FontDortevikBrandRegular;
        #endregion

        /*---------IMAGES---------*/

        #region ICON

        private static IIconService _iconService => DependencyService.Get<IIconService>();

        /// <summary>
        /// Gets the icon_ sugar_ time.
        /// </summary>
        /// <value>The icon_ sugar_ time.</value>
        public static string Icon_Sugar_Time => _iconService.Icon_Sugar_Time;

        /// <summary>
        /// Image file names come from the banner's icon service, so each brand can supply its own
        /// asset under the same property.
        /// </summary>
        public static string Icon_Error_ExclamationPoint => _iconService.Icon_Error_ExclamationPoint;

        /// <summary>
        /// Same pattern as the property above: it forwards to the icon service.
        /// </summary>
        public static string Icon_Error_NoConnection => _iconService.Icon_Error_NoConnection;

        /// <summary>
        /// Gets the icon_ bag_ exclamation.
        /// </summary>
        /// <value>The icon_ bag_ exclamation.</value>
        public static string Icon_Rounded_Exclamation_Bag => _iconService.Icon_Rounded_Exclamation_Bag;

        /// <summary>
        /// Gets the icon_ bag_ check.
        /// </summary>
        /// <value>The icon_ bag_ check.</value>
        public static string Icon_Success_Check => _iconService.Icon_Success_Check;

        /// <summary>
        /// Gets the icon_ no_ picture.
        /// </summary>
        /// <value>The icon_ no_ picture.</value>
        public static string Icon_NoPicture => _iconService.Icon_NoPicture;

        /// <summary>
        /// Gets the icon_ card.
        /// </summary>
        /// <value>The icon_ card.</value>
        public static string Icon_Card => _iconService.Icon_Card;

        /// <summary>
        /// Gets the icon_ vertical coupon.
        /// </summary>
        /// <value>The icon_ vertical coupon.</value>
        public static string Icon_VerticalCoupon => _iconService.Icon_VerticalCoupon;

        /// <summary>
        /// Gets the icon_ alarm.
        /// </summary>
        /// <value>The icon_ alarm.</value>
        public static string Icon_Alarm => _iconService.Icon_Alarm;

        /// <summary>
        /// Gets the icon_ check.
        /// </summary>
        /// <value>The icon_ check.</value>
        public static string Icon_Check => _iconService.Icon_Check;

        /// <summary>
        /// Gets the icon_ plus.
        /// </summary>
        /// <value>The icon_ plus.</value>
        public static string Icon_Plus => _iconService.Icon_Plus;

        /// <summary>
        /// Gets the icon_ tag_ stars.
        /// </summary>
        /// <value>The icon_ tag_ stars.</value>
        public static string Icon_Tag_Stars => _iconService.Icon_Tag_Stars;

        /// <summary>
        /// Gets the icon_ dotted coupon.
        /// </summary>
        /// <value>The icon_ dotted coupon.</value>
        public static string Icon_Dotted_Coupon => _iconService.Icon_Dotted_Coupon;

        /// <summary>
        /// Gets the icon_ arrow_ down.
        /// </summary>
        /// <value>The icon_ arrow_ down.</value>
        public static string Icon_Arrow_Down => _iconService.Icon_Arrow_Down;

        /// <summary>
        /// Gets the icon_ contact book.
        /// </summary>
        /// <value>The icon_ contact book.</value>
        public static string Icon_Contact_Book => _iconService.Icon_Contact_Book;

        /// <summary>
        /// Gets the icon_ product finder.
        /// </summary>
        /// <value>The icon_ product finder.</value>
        public static string Icon_ProductFinder => _iconService.Icon_ProductFinder;

        /// <summary>
        /// Gets the icon_ store_ closed.
        /// </summary>
        /// <value>The icon_ store_ closed.</value>
        public static string Icon_Store_Closed => _iconService.Icon_Store_Closed;

        /// <summary>
        /// Gets the icon_ store_ open.
        /// </summary>
        /// <value>The icon_ store_ open.</value>
        public static string Icon_Store_Open => _iconService.Icon_Store_Open;

        /// <summary>
        /// Gets the icon_ face id.
        /// </summary>
        /// <value>The icon_ face id.</value>
        public static string Icon_FaceId => _iconService.Icon_FaceId;

        /// <summary>
        /// Gets the icon_ reverse phone.
        /// </summary>
        /// <value>The icon_ reverse phone.</value>
        public static string Icon_ReversePhone => _iconService.Icon_ReversePhone;

        /// <summary>
        /// Gets the icon_ maintenance.
        /// </summary>
        /// <value>The icon_ maintenance.</value>
        public static string Icon_Maintenance => _iconService.Icon_Maintenance;

        #endregion

        /// <summary>
        /// Resolved on every access. GetAisleBackground reads several of the properties below
        /// through this service.
        /// </summary>
        private static IImageBackgroundService _imageBackgroundService => DependencyService.Get<IImageBackgroundService>();

        /// <summary>
        /// Aisle backgrounds. Some of these are also picked by GetAisleBackground, so renaming one
        /// means updating that switch as well.
        /// </summary>
        public static string ImageBackground_Pantry => _imageBackgroundService.ImageBackground_Pantry;
        
        public static string ImageBackground_FruitsAndVegetables => _imageBackgroundService.ImageBackground_FruitsAndVegetables;

        public static string ImageBackground_PreparedMeals => _imageBackgroundService.ImageBackground_PreparedMeals;

        public static string ImageBackground_ValuePack => _imageBackgroundService.ImageBackground_ValuePack;

        public static string ImageBackground_Beverages => _imageBackgroundService.ImageBackground_Beverages;

        public static string ImageBackground_BeerAndWine => _imageBackgroundService.ImageBackground_BeerAndWine;

        public static string ImageBackground_MeatAndPoultry => _imageBackgroundService.ImageBackground_MeatAndPoultry;

        public static string ImageBackground_VeganAndVegetarianFood => _imageBackgroundService.ImageBackground_VeganAndVegetarianFood;

        public static string ImageBackground_OrganicGroceries => _imageBackgroundService.ImageBackground_OrganicGroceries;

        public static string ImageBackground_Snacks => _imageBackgroundService.ImageBackground_Snacks;

        public static string ImageBackground_Frozen => _imageBackgroundService.ImageBackground_Frozen;

        public static string ImageBackground_BreadAndBakeryProducts => _imageBackgroundService.ImageBackground_BreadAndBakeryProducts;

        public static string ImageBackground_DeliAndPreparedMeals => _imageBackgroundService.ImageBackground_DeliAndPreparedMeals;

        public static string ImageBackground_WorldCuisine => _imageBackgroundService.ImageBackground_WorldCuisine;

        public static string ImageBackground_HouseholdAndCleaning => _imageBackgroundService.ImageBackground_HouseholdAndCleaning;

        public static string ImageBackground_Baby => _imageBackgroundService.ImageBackground_Baby;

        public static string ImageBackground_HealthAndBeauty => _imageBackgroundService.ImageBackground_HealthAndBeauty;

        public static string ImageBackground_PetCare => _imageBackgroundService.ImageBackground_PetCare;

        public static string ImageBackground_Pharmacy => _imageBackgroundService.ImageBackground_Pharmacy;

        public static string ImageBackground_LotteryTickets => _imageBackgroundService.ImageBackground_LotteryTickets;

        public static string ImageBackground_MagazinesAndBooks => _imageBackgroundService.ImageBackground_MagazinesAndBooks;

        public static string ImageBackground_DairyAndEggs => _imageBackgroundService.ImageBackground_DairyAndEggs;

        public static string ImageBackground_FishAndSeafood => _imageBackgroundService.ImageBackground_FishAndSeafood;

        public static string ImageBackground_NaturesSignature => _imageBackgroundService.ImageBackground_NaturesSignature;

        public static string ImageBackground_UnlimitedDelivery => _imageBackgroundService.ImageBackground_UnlimitedDelivery;

        #region Cards

        /// <summary>
        /// Gets the image_ air miles card_ no info.
        /// </summary>
        /// <value>The image_ air miles card_ no info.</value>
        public static string ImageBackground_AirMiles_Card_NoInfo => _imageBackgroundService.ImageBackground_AirMiles_Card_NoInfo;

        /// <summary>
        /// Gets the image_ air miles card.
        /// </summary>
        /// <value>The image_ air miles card.</value>
        public static string ImageBackground_AirMiles_Card => _imageBackgroundService.ImageBackground_AirMiles_Card;

        /// <summary>
        /// Gets the image_ air miles card_ rotated.
        /// </summary>
        /// <value>The image_ air miles card_ rotated.</value>
        public static string ImageBackground_AirMiles_Card_Rotated => _imageBackgroundService.ImageBackground_AirMiles_Card_Rotated;

        /// <summary>
        /// Gets the image_ air miles ellipse card.
        /// </summary>
        /// <value>The image_ air miles ellipse card.</value>
        public static string ImageBackground_AirMiles_Ellipse_Card => _imageBackgroundService.ImageBackground_AirMiles_Ellipse_Card;

        /// <summary>
        /// Gets the image_ air miles card_ no_ barcode.
        /// </summary>
        /// <value>The image_ air miles card_ no_ barcode.</value>
        public static string ImageBackground_AirMiles_Card_No_Barcode => _imageBackgroundService.ImageBackground_AirMiles_Card_No_Barcode;

        /// <summary>
        /// Gets the image_ dortevik_ card.
        /// </summary>
        /// <value>The image_ dortevik_ card.</value>
        public static string ImageBackground_Dortevik_Card => _imageBackgroundService.ImageBackground_Dortevik_Card;

        /// <summary>
        /// Gets the image_ dortevik_ card_ rotated.
        /// </summary>
        /// <value>The image_ dortevik_ card_ rotated.</value>
        public static string ImageBackground_Dortevik_Card_Rotated => _imageBackgroundService.ImageBackground_Dortevik_Card_Rotated;

        /// <summary>
        /// Gets the image_ dortevik_ ellipse card.
        /// </summary>
        /// <value>The image_ dortevik_ ellipse card.</value>
        public static string ImageBackground_Dortevik_EllipseCard => _imageBackgroundService.ImageBackground_Dortevik_EllipseCard;

        /// <summary>
        /// Gets the image_ rbc dortevik_ card.
        /// </summary>
        /// <value>The image_ rbc dortevik_ card.</value>
        public static string ImageBackground_RbcDortevik_Card => _imageBackgroundService.ImageBackground_RbcDortevik_Card;

        /// <summary>
        /// Gets the image_ banner dortevik_ card.
        /// </summary>
        /// <value>The image_ banner dortevik_ card.</value>
        public static string ImageBackground_Valrolia_Dortevik_Card => _imageBackgroundService.ImageBackground_Valrolia_Dortevik_Card;

        /// <summary>
        /// Gets the image_ thunder bucks card.
        /// </summary>
        /// <value>The image_ thunder bucks card.</value>
        public static string ImageBackground_ThunderBucks_Card => _imageBackgroundService.ImageBackground_ThunderBucks_Card;

        /// <summary>
        /// Gets the image_ thunder bucks card_ rotated.
        /// </summary>
        /// <value>The image_ thunder bucks card_ rotated.</value>
        public static string ImageBackground_ThunderBucks_Card_Rotated => _imageBackgroundService.ImageBackground_ThunderBucks_Card_Rotated;

        /// <summary>
        /// Gets the image_ thunder bucks ellipse card.
        /// </summary>
        /// <value>The image_ thunder bucks ellipse card.</value>
        public static string ImageBackground_ThunderBucks_EllipseCard => _imageBackgroundService.ImageBackground_ThunderBucks_EllipseCard;

        /// <summary>
        /// Gets the image_ thunder bucks card_ no_ barcode.
        /// </summary>
        /// <value>The image_ thunder bucks card_ no_ barcode.</value>
        public static string ImageBackground_ThunderBucks_Card_No_Barcode => _imageBackgroundService.ImageBackground_ThunderBucks_Card_No_Barcode;

        #endregion Cards

        #region Various

        /// <summary>
        /// Gets the image_ phone app screen_ red_ en.
        /// </summary>
        /// <value>The image_ phone app screen_ red_ en.</value>
        public static string ImageBackground_PhoneAppScreen_Red_EN => _imageBackgroundService.ImageBackground_PhoneAppScreen_Red_EN;

        /// <summary>
        /// Gets the image_ phone app screen_ red_ fr.
        /// </summary>
        /// <value>The image_ phone app screen_ red_ fr.</value>
        public static string ImageBackground_PhoneAppScreen_Red_FR => _imageBackgroundService.ImageBackground_PhoneAppScreen_Red_FR;

        /// <summary>
        /// Gets the image_ phone app screen_ am_ en.
        /// </summary>
        /// <value>The image_ phone app screen_ am_ en.</value>
        public static string ImageBackground_PhoneAppScreen_Am_EN => _imageBackgroundService.ImageBackground_PhoneAppScreen_Am_EN;

        /// <summary>
        /// Gets the image_ phone app screen_ am_ fr.
        /// </summary>
        /// <value>The image_ phone app screen_ am_ fr.</value>
        public static string ImageBackground_PhoneAppScreen_Am_FR => _imageBackgroundService.ImageBackground_PhoneAppScreen_Am_FR;

        /// <summary>
        /// Gets the image_ phone app screen_ sm_ en.
        /// </summary>
        /// <value>The image_ phone app screen_ sm_ en.</value>
        public static string ImageBackground_PhoneAppScreen_Sm_EN => _imageBackgroundService.ImageBackground_PhoneAppScreen_Sm_EN;

        /// <summary>
        /// Gets the image_ phone app screen_ sm_ fr.
        /// </summary>
        /// <value>The image_ phone app screen_ sm_ fr.</value>
        public static string ImageBackground_PhoneAppScreen_Sm_FR => _imageBackgroundService.ImageBackground_PhoneAppScreen_Sm_FR;

        /// <summary>
        /// Gets the image_ banner dortevik phone_ fr.
        /// </summary>
        /// <value>The image_ banner dortevik phone_ fr.</value>
        public static string ImageBackground_SyveLin_Dortevik_Phone_FR => _imageBackgroundService.ImageBackground_SyveLin_Dortevik_Phone_FR;

        /// <summary>
        /// Gets the image_ banner dortevik phone_ en.
        /// </summary>
        /// <value>The image_ banner dortevik phone_ en.</value>
        public static string ImageBackground_SyveLin_Dortevik_Phone_EN => _imageBackgroundService.ImageBackground_SyveLin_Dortevik_Phone_EN;

        /// <summary>
        /// Gets the image_ dots.
        /// </summary>
        /// <value>The image_ dots.</value>
        public static string ImageBackground_Dots => _imageBackgroundService.ImageBackground_Dots;

        /// <summary>
        /// Gets the image_ rounded men.
        /// </summary>
        /// <value>The image_ rounded men.</value>
        public static string ImageBackground_RoundedMen => _imageBackgroundService.ImageBackground_RoundedMen;

        /// <summary>
        /// Gets the image_ header_ peppers.
        /// </summary>
        /// <value>The image_ header_ peppers.</value>
        public static string ImageBackground_Header_Peppers => _imageBackgroundService.ImageBackground_Header_Peppers;

        /// <summary>
        /// Gets the image_ aisle button product finder.
        /// </summary>
        /// <value>The image_ aisle button product finder.</value>
        public static string ImageBackground_AisleButton_ProductFinder => _imageBackgroundService.ImageBackground_AisleButton_ProductFinder;

        /// <summary>
        /// Gets the image_ product finder_ map.
        /// </summary>
        /// <value>The image_ product finder_ map.</value>
        public static string ImageBackground_ProductFinder_Map => _imageBackgroundService.ImageBackground_ProductFinder_Map;

        /// <summary>
        /// Gets the image_ purple dots confirm.
        /// </summary>
        /// <value>The image_ purple dots confirm.</value>
        public static string ImageBackground_Purple_Dots_Confirm => _imageBackgroundService.ImageBackground_Purple_Dots_Confirm;

        /// <summary>
        /// Gets the image_ purple dots phone.
        /// </summary>
        /// <value>The image_ purple dots phone.</value>
        public static string ImageBackground_Purple_Dots_Phone => _imageBackgroundService.ImageBackground_Purple_Dots_Phone;

        /// <summary>
        /// Gets the image_ infolettre.
        /// </summary>
        /// <value>The image_ infolettre.</value>
        public static string ImageBackground_Infolettre => _imageBackgroundService.ImageBackground_Infolettre;

        /// <summary>
        /// Gets the image_ stylized crowd.
        /// </summary>
        /// <value>The image_ stylized crowd.</value>
        public static string ImageBackground_StylizedCrowd => _imageBackgroundService.ImageBackground_StylizedCrowd;

        /// <summary>
        /// Gets the image_ rounded hands.
        /// </summary>
        /// <value>The image_ rounded hands.</value>
        public static string ImageBackground_RoundedHands => _imageBackgroundService.ImageBackground_RoundedHands;

        /// <summary>
        /// Gets the ad service tile cart.
        /// </summary>
        /// <value>The ad service tile cart.</value>
        public static string ImageBackground_TileDemoCart => _imageBackgroundService.ImageBackground_TileDemoCart;

        /// <summary>
        /// Gets the ad service tile favorite.
        /// </summary>
        /// <value>The ad service tile favorite.</value>
        public static string ImageBackground_TileDemoFavorite => _imageBackgroundService.ImageBackground_TileDemoFavorite;

        /// <summary>
        /// Gets the icon_ bag_ exclamation.
        /// </summary>
        /// <value>The icon_ bag_ exclamation.</value>
        public static string Icon_BagExclamation => _imageBackgroundService.Icon_BagExclamation;

        /// <summary>
        /// Gets the image_ account overview_ red_ ellipse_ circle.
        /// </summary>
        /// <value>The image_ account overview_ red_ ellipse_ circle.</value>
        public static string ImageBackground_AccountOverviewRedEllipseCircle => _imageBackgroundService.ImageBackground_AccountOverviewRedEllipseCircle;

        /// <summary>
        /// Gets the image_ account overview_ red_ ellipse.
        /// </summary>
        /// <value>The image_ account overview_ red_ ellipse.</value>
        public static string ImageBackground_AccountOverviewRedEllipse => _imageBackgroundService.ImageBackground_AccountOverviewRedEllipse;

        /// <summary>
        /// Gets the image_ account overview_ purple_ ellipse.
        /// </summary>
        /// <value>The image_ account overview_ purple_ ellipse.</value>
        public static string ImageBackground_AccountOverviewPurpleEllipse => _imageBackgroundService.ImageBackground_AccountOverviewPurpleEllipse;

        /// <summary>
        /// Gets the image_ account overview_ brown_ ellipse.
        /// </summary>
        /// <value>The image_ account overview_ brown_ ellipse.</value>
        public static string ImageBackground_AccountOverviewBrownEllipse => _imageBackgroundService.ImageBackground_AccountOverviewBrownEllipse;

        /// <summary>
        /// Gets the image_ accountanonymous_ peppers.
        /// </summary>
        /// <value>The image_ accountanonymous_ peppers.</value>
        public static string ImageBackground_AccountAnonymousPeppers => _imageBackgroundService.ImageBackground_AccountAnonymousPeppers;

        /// <summary>
        /// Gets the image_ ellipses.
        /// </summary>
        /// <value>The image_ ellipses.</value>
        public static string ImageBackground_Ellipses => _imageBackgroundService.ImageBackground_Ellipses;

        public static string Image_Wallet_Android => _imageBackgroundService.Image_Wallet_Android;

        /// <summary>
        /// Gets the image wallet android.
        /// </summary>
        /// <value>The image wallet android.</value>
        public static string ImageWalletAndroid => _imageBackgroundService.Image_Wallet_Android;

        #endregion Various

        /*---------LOGO---------*/

        private static ILogoService _logoService => DependencyService.Get<ILogoService>();

        #region DORTEVIK

        /// <summary>
        /// Gets the logo_ dortevik.
        /// </summary>
        /// <value>The logo_ dortevik.</value>
        public static string Logo_Dortevik => _logoService.Logo_Dortevik;

        /// <summary>
        /// Gets the logo_ dortevik_ red.
        /// </summary>
        /// <value>The logo_ dortevik_ red.</value>
        public static string Logo_Dortevik_Red => _logoService.Logo_Dortevik_Red;

        /// <summary>
        /// Gets the banner logo.
        /// </summary>
        /// <value>The banner logo.</value>
        public static string Logo_Valrolia => _logoService.Logo_Valrolia;

        /// <summary>
        /// Gets the banner logo white.
        /// </summary>
        /// <value>The banner logo white.</value>
        public static string Logo_ValroliaWhite => _logoService.Logo_ValroliaWhite;

        /// <summary>
        /// Gets the banner logo plus.
        /// </summary>
        /// <value>The banner logo plus.</value>
        public static string Logo_ValroliaPlus => _logoService.Logo_ValroliaPlus;

        /// <summary>
        /// Gets the logo_ my reward_ FR.
        /// </summary>
        /// <value>The logo_ my reward_ FR.</value>
        public static string Logo_MyReward_Fr => _logoService.Logo_MyReward_Fr;

        /// <summary>
        /// Gets the logo_ my reward_ EN.
        /// </summary>
        /// <value>The logo_ my reward_ EN.</value>
        public static string Logo_MyReward_En => _logoService.Logo_MyReward_En;

        /// <summary>
        /// Gets the logo_ m_ red.
        /// </summary>
        /// <value>The logo_ m_ red.</value>
        public static string Logo_M_Red => _logoService.Logo_M_Red;

        /// <summary>
        /// Gets the logo_ m_ white.
        /// </summary>
        /// <value>The logo_ m_ white.</value>
        public static string Logo_M_White => _logoService.Logo_M_White;

        /// <summary>
        /// Gets the logo_ m_ ellipsis red.
        /// </summary>
        /// <value>The logo_ m_ ellipsis red.</value>
        public static string Logo_M_EllipsisRed => _logoService.Logo_M_EllipsisRed;

        /// <summary>
        /// Gets the logo_ m_ ellipsis white.
        /// </summary>
        /// <value>The logo_ m_ ellipsis white.</value>
        public static string Logo_M_EllipsisWhite => _logoService.Logo_M_EllipsisWhite;

        /// <summary>
        ///  Gets the logo_ m_ ellipsis negative.
        /// </summary>
        /// <value> The logo_ m_ ellipsis negative.</value>
        public static string Logo_M_EllipsisNegative => _logoService.Logo_M_EllipsisNegative;

        /// <summary>
        /// Gets the logo_ my rewards_ ellipsis green.
        /// </summary>
        /// <value>The logo_ my rewards_ ellipsis green.</value>
        public static string Logo_MyRewards_EllipsisGreen => _logoService.Logo_MyRewards_EllipsisGreen;

        /// <summary>
        /// Gets the logo_ my rewards_ ellipsis white.
        /// </summary>
        /// <value>The logo_ my rewards_ ellipsis white.</value>
        public static string Logo_MyRewards_EllipsisWhite => _logoService.Logo_MyRewards_EllipsisWhite;

        /// <summary>
        /// Gets the logo_ my tastes.
        /// </summary>
        /// <value>The logo_ my tastes.</value>
        public static string Logo_MyTastes => _logoService.Logo_MyTastes;

        /// <summary>
        /// Gets the logo_ rounded_m.
        /// </summary>
        /// <value>The logo_ rounded_m.</value>
        public static string Logo_Rounded_M => _logoService.Logo_Rounded_M;

        /// <summary>
        /// Gets the logo_ dortevik_ ellipsis_ purple.
        /// </summary>
        /// <value>The logo_ dortevik_ ellipsis_ purple.</value>
        public static string Logo_Dortevik_Ellipsis_Purple => _logoService.Logo_Dortevik_Ellipsis_Purple;

        /// <summary>
        /// Gets the logo_ dortevik_ dotted_ coupons.
        /// </summary>
        /// <value>The logo_ dortevik_ dotted_ coupons.</value>
        public static string Logo_Dortevik_Dotted_Coupons => _logoService.Logo_Dortevik_Dotted_Coupons;

        /// <summary>
        /// Gets the logo_ dortevik_ rewards.
        /// </summary>
        /// <value>The logo_ dortevik_ rewards.</value>
        public static string Logo_Dortevik_Rewards => _logoService.Logo_Dortevik_Rewards;

        /// <summary>
        /// Gets the logo_ dortevik_ purple.
        /// </summary>
        /// <value>The logo_ dortevik_ purple.</value>
        public static string Logo_Dortevik_Purple => _logoService.Logo_Dortevik_Purple;

        #endregion DORTEVIK

        #region SYVELIN

        /// <summary>
        /// Gets the logo_ round banner.
        /// </summary>
        /// <value>The logo_ round banner.</value>
        public static string Logo_Round_SyveLin => _logoService.Logo_Round_SyveLin;

        /// <summary>
        /// Gets the icon_ c_ red.
        /// </summary>
        /// <value>The icon_ c_ red.</value>
        public static string Logo_C_Red => _logoService.Logo_C_Red;

        /// <summary>
        /// Gets the icon_ c_ yellow.
        /// </summary>
        /// <value>The icon_ c_ yellow.</value>
        public static string Logo_C_Yellow => _logoService.Logo_C_Yellow;

        #endregion SYVELIN

        #region ZALVARIO

        /// <summary>
        /// Gets the logo_ round banner.
        /// </summary>
        /// <value>The logo_ round banner.</value>
        public static string Logo_Round_ZalvaRio => _logoService.Logo_Round_FoodBasic;

        #endregion ZALVARIO

        #region FOODPROCUREMENT

        /// <summary>
        /// Gets the logo_ preparés aux quebec.
        /// </summary>
        /// <value>The logo_ preparés aux quebec.</value>
        public static string Logo_AlimentsPreparesAuQuebec => _logoService.Logo_AlimentsPreparesAuQuebec;

        #endregion FOODPROCUREMENT

        #region ProduitIci

        /// <summary>
        /// Gets the logo_ aliments du quebec.
        /// </summary>
        /// <value>The logo_ aliments du quebec.</value>
        public static string Logo_AlimentsDuQuebec => _logoService.Logo_AlimentsDuQuebec;

        /// <summary>
        /// Gets the logo_ produit ici quebec.
        /// </summary>
        /// <value>The logo_ produit ici quebec.</value>
        public static string Logo_ProduitIciQuebec => _logoService.Logo_ProduitIciQuebec;

        /// <summary>
        /// Gets the logo_ produit ici canada.
        /// </summary>
        /// <value>The logo_ produit ici canada.</value>
        public static string Logo_ProduitIciCanada => _logoService.Logo_ProduitIciCanada;

        /// <summary>
        /// The product-of-Quebec and product-of-Canada badges, as the coupons name them.
        /// </summary>
        public static string Shape_QcBleu => _logoService.Logo_ProduitIciQuebec;

        public static string Shape_CanadaRed => _logoService.Logo_ProduitIciCanada;

        #endregion ProduitIci

        #region LifeSmart

        /// <summary>
        /// Gets the logo_ life smart_ mieux etre.
        /// </summary>
        /// <value>The logo_ life smart_ mieux etre.</value>
        public static string Logo_LifeSmartMieuxEtre => _logoService.Logo_LifeSmartMieuxEtre;

        #endregion LifeSmart

        #region FreshToGo

        /// <summary>
        /// Gets the logo_ fresh to go_ horizontal_ grey background_ fr.
        /// </summary>
        /// <value>The logo_ fresh to go_ horizontal_ grey background_ fr.</value>
        public static string Logo_FreshToGo_Horizontal_GreyBackground_Fr => _logoService.Logo_FreshToGo_Horizontal_GreyBackground_Fr;

        /// <summary>
        /// Gets the logo_ fresh to go_ horizontal tagline_ grey background_ fr.
        /// </summary>
        /// <value>The logo_ fresh to go_ horizontal tagline_ grey background_ fr.</value>
        public static string Logo_FreshToGo_HorizontalTagline_GreyBackground_Fr => _logoService.Logo_FreshToGo_HorizontalTagline_GreyBackground_Fr;

        /// <summary>
        /// Gets the logo_ fresh to go_ vertical_ fr.
        /// </summary>
        /// <value>The logo_ fresh to go_ vertical_ fr.</value>
        public static string Logo_FreshToGo_Vertical_Fr => _logoService.Logo_FreshToGo_Vertical_Fr;

        /// <summary>
        /// Gets the logo_ fresh to go_ horizontal_ fr.
        /// </summary>
        /// <value>The logo_ fresh to go_ horizontal_ fr.</value>
        public static string Logo_FreshToGo_Horizontal_Fr => _logoService.Logo_FreshToGo_Horizontal_Fr;

        /// <summary>
        /// Gets the logo_ fresh to go_ horizontal tagline_ fr.
        /// </summary>
        /// <value>The logo_ fresh to go_ horizontal tagline_ fr.</value>
        public static string Logo_FreshToGo_HorizontalTagline_Fr => _logoService.Logo_FreshToGo_HorizontalTagline_Fr;

        /// <summary>
        /// Gets the logo_ fresh to go_ grey background_ EN.
        /// </summary>
        /// <value>The logo_ fresh to go_ grey background_ EN.</value>
        public static string Logo_FreshToGo_GreyBackground_En => _logoService.Logo_FreshToGo_GreyBackground_En;

        /// <summary>
        /// Gets the logo_ fresh to go_ horizontal tagline_ grey background_ EN.
        /// </summary>
        /// <value>The logo_ fresh to go_ horizontal tagline_ grey background_ EN.</value>
        public static string Logo_FreshToGo_HorizontalTagline_GreyBackground_En => _logoService.Logo_FreshToGo_HorizontalTagline_GreyBackground_En;

        /// <summary>
        /// Gets the logo_ fresh to go_ EN.
        /// </summary>
        /// <value>The logo_ fresh to go_ EN.</value>
        public static string Logo_FreshToGo_En => _logoService.Logo_FreshToGo_En;

        /// <summary>
        /// Gets the logo_ fresh to go_ horizontal tagline_ EN.
        /// </summary>
        /// <value>The logo_ fresh to go_ horizontal tagline_ EN.</value>
        public static string Logo_FreshToGo_HorizontalTagline_En => _logoService.Logo_FreshToGo_HorizontalTagline_En;

        #endregion FreshToGo

        #region AirMiles

        /// <summary>
        /// Gets the logo_ air miles.
        /// </summary>
        /// <value>The logo_ air miles.</value>
        public static string Logo_AirMiles => _logoService.Logo_AirMiles;

        /// <summary>
        /// Gets the logo_ air miles_ cash.
        /// </summary>
        /// <value>The logo_ air miles_ cash.</value>
        public static string Logo_AirMilesCash => _logoService.Logo_AirMilesCash;

        /// <summary>
        /// Gets the logo_ air miles_ dream plum.
        /// </summary>
        /// <value>The logo_ air miles_ dream plum.</value>
        public static string Logo_AirMilesDreamPlum => _logoService.Logo_AirMilesDreamPlum;

        /// <summary>
        /// Gets the logo_ thunder bucks.
        /// </summary>
        /// <value>The logo_ thunder bucks.</value>
        public static string Logo_ValroliaThunderBucks => _logoService.Logo_ValroliaThunderBucks;

        #endregion AirMiles

        /*---------SHAPE---------*/

        #region SHAPE

        private static IShapeService _shapeService => DependencyService.Get<IShapeService>();

        /// <summary>
        /// Gets the shape_ horizontal dots_ small.
        /// </summary>
        /// <value>The shape_ horizontal dots_ small.</value>
        public static string Shape_HorizontalDots_Small => _shapeService.Shape_HorizontalDots_Small;

        /// <summary>
        /// Forwards to the banner's shape service, like the other shape entries.
        /// </summary>
        public static string Shape_HorizontalDots_Medium => _shapeService.Shape_HorizontalDots_Medium;

        public static string Shape_HorizontalDots_Large => _shapeService.Shape_HorizontalDots_Large;

        /// <summary>
        /// Plain left-arrow shape. The coloured variants follow below.
        /// </summary>
        public static string Shape_ArrowLeft => _shapeService.Shape_ArrowLeft;

        /// <summary>
        /// Gets the shape_ orange curve.
        /// </summary>
        /// <value>The shape_ orange curve.</value>
        public static string Shape_OrangeCurve => _shapeService.Shape_OrangeCurve;

        /// <summary>
        /// Gets the shape_ arrow left_ dortevik_ purple.
        /// </summary>
        /// <value>The shape_ arrow left_ dortevik_ purple.</value>
        public static string Shape_ArrowLeft_Dortevik_Purple => _shapeService.Shape_ArrowLeft_Dortevik_Purple;

        /// <summary>
        /// Gets the shape_ arrow left_ dortevik_ blue.
        /// </summary>
        /// <value>The shape_ arrow left_ dortevik_ blue.</value>
        public static string Shape_ArrowLeft_Dortevik_Blue => _shapeService.Shape_ArrowLeft_Dortevik_Blue;

        /// <summary>
        /// Gets the shape_ arrow left_ dortevik_ orange.
        /// </summary>
        /// <value>The shape_ arrow left_ dortevik_ orange.</value>
        public static string Shape_ArrowLeft_Dortevik_Orange => _shapeService.Shape_ArrowLeft_Dortevik_Orange;

        /// <summary>
        /// Gets the shape_ arrow left_ sansDortevik_ red.
        /// </summary>
        /// <value>The shape_ arrow left_ sansDortevik_ red.</value>
        public static string Shape_ArrowLeft_SansDortevik_Red => _shapeService.Shape_ArrowLeft_SansDortevik_Red;

        /// <summary>
        /// Gets the shape_ bubble_ points.
        /// </summary>
        /// <value>The shape_ bubble_ points.</value>
        public static string Shape_Bubble_Points => _shapeService.Shape_Bubble_Points;

        /// <summary>
        /// Gets the shape_ ellipse_ gray.
        /// </summary>
        /// <value>The shape_ ellipse_ gray.</value>
        public static string Shape_Ellipse_Gray => _shapeService.Shape_Ellipse_Gray;

        /// <summary>
        /// Gets the shape_ ellipse_ half long_ red.
        /// </summary>
        /// <value>The shape_ ellipse_ half long_ red.</value>
        public static string Shape_Ellipse_HalfLong_Red => _shapeService.Shape_Ellipse_HalfLong_Red;

        /// <summary>
        /// Gets the shape_ ellipse_ half long_ blue.
        /// </summary>
        /// <value>The shape_ ellipse_ half long_ blue.</value>
        public static string Shape_Ellipse_HalfLong_Blue => _shapeService.Shape_Ellipse_HalfLong_Blue;

        /// <summary>
        /// Gets the shape_ ellipse_ half_ red.
        /// </summary>
        /// <value>The shape_ ellipse_ half_ red.</value>
        public static string Shape_Ellipse_Half_Red => _shapeService.Shape_Ellipse_Half_Red;

        /// <summary>
        /// Gets the shape_ ellipse_ red.
        /// </summary>
        /// <value>The shape_ ellipse_ red.</value>
        public static string Shape_Ellipse_Red => _shapeService.Shape_Ellipse_Red;

        /// <summary>
        /// Gets the shape_ gray curve_ bottom.
        /// </summary>
        /// <value>The shape_ gray curve_ bottom.</value>
        public static string Shape_GrayCurve_Bottom => _shapeService.Shape_GrayCurve_Bottom;

        /// <summary>
        /// Gets the shape_ gray curve_ top.
        /// </summary>
        /// <value>The shape_ gray curve_ top.</value>
        public static string Shape_GrayCurve_Top => _shapeService.Shape_GrayCurve_Top;

        /// <summary>
        /// Gets the shape_ arrow dialog up.
        /// </summary>
        /// <value>The shape_ arrow dialog up.</value>
        public static string Shame_ArrowDialogUp => _shapeService.Shame_ArrowDialogUp;

        /// <summary>
        /// Gets the shape_ red curve_ bottom.
        /// </summary>
        /// <value>The shape_ red curve_ bottom.</value>
        public static string Shape_RedCurve_Bottom => _shapeService.Shape_RedCurve_Bottom;

        /// <summary>
        /// Gets the shape_ circle_ purple.
        /// </summary>
        /// <value>The shape_ circle_ purple.</value>
        public static string Shape_CirclePurple => _shapeService.Shape_CirclePurple;

        /// <summary>
        /// Gets the shape_ circle_ red.
        /// </summary>
        /// <value>The shape_ circle_ red.</value>
        public static string Shape_CircleRed => _shapeService.Shape_CircleRed;

        /// <summary>
        /// Gets the shape_ gray dots.
        /// </summary>
        /// <value>The shape_ gray dots.</value>
        public static string Shape_Gray_Dots => _shapeService.Shape_Gray_Dots;

        /// <summary>
        /// Gets the shape_ purple dots.
        /// </summary>
        /// <value>The shape_ purple dots.</value>
        public static string Shape_Purple_Dots => _shapeService.Shape_Purple_Dots;

        /// <summary>
        /// Gets the shape_ shadow.
        /// </summary>
        /// <value>The shape_ shadow.</value>
        public static string Shape_Shadow => _shapeService.Shape_Shadow;

        /// <summary>
        /// Gets the shape_ dots cut_ bottom.
        /// </summary>
        /// <value> The shape_ dots cut_ bottom.</value>
        public static string Shape_DotsCut_Bottom => _shapeService.Shape_DotsCut_Bottom;

        /// <summary>
        /// Gets the shape_ dots cut_ top.
        /// </summary>
        /// <value>The shape_ dots cut_ top.</value>
        public static string Shape_DotsCut_Top => _shapeService.Shape_DotsCut_Top;

        /// <summary>
        /// Gets the shape_ dots cut_ shadow_ top.
        /// </summary>
        /// <value>The shape_ dots cut_ shadow_ top.</value>
        public static string Shape_DotsCut_Shadow_Top => _shapeService.Shape_DotsCut_Shadow_Top;

        /// <summary>
        /// Gets the shape_ dots cut_ shadow_ bottom.
        /// </summary>
        /// <value>The shape_ dots cut_ shadow_ bottom.</value>
        public static string Shape_DotsCut_Shadow_Bottom => _shapeService.Shape_DotsCut_Shadow_Bottom;

        /// <summary>
        /// Gets the shape_ dashed horizontal.
        /// </summary>
        /// <value>The shape_ dashed horizontal.</value>
        public static string Shape_DashedHorizontal => _shapeService.Shape_DashedHorizontal;

        /// <summary>
        /// Gets the shape_ bar code tile shadow.
        /// </summary>
        /// <value>The shape_ bar code tile shadow.</value>
        public static string Shape_BarCodeTileShadow => _shapeService.Shape_BarCodeTileShadow;

        /// <summary>
        /// Gets the shape_ bar code overlay_ corners.
        /// </summary>
        /// <value>The shape_ bar code overlay_ corners.</value>
        public static string Shape_BarCodeOverlayCorners => _shapeService.Shape_BarCodeOverlayCorners;

        /// <summary>
        /// Gets the shape_ bar code overlay_ corners_ success.
        /// </summary>
        /// <value>The shape_ bar code overlay_ corners_ success.</value>
        public static string Shape_BarCodeOverlayCorners_Success => _shapeService.Shape_BarCodeOverlayCorners_Success;

        /// <summary>
        /// Gets the shape_ grey bubble.
        /// </summary>
        /// <value>The shape_ grey bubble.</value>
        public static string Shape_GreyBubble => _shapeService.Shape_GreyBubble;

        #endregion SHAPE

        /*---------TAGS---------*/

        #region TAGS

        private static ITagService _tagService => DependencyService.Get<ITagService>();

        /// <summary>
        /// Gets the tag_ promo.
        /// </summary>
        /// <value>The tag_ promo.</value>
        public static string Tag_Promo => _tagService.Tag_Promo;

        /// <summary>
        /// Gets the tag_ save.
        /// </summary>
        /// <value>The tag_ save.</value>
        public static string Tag_Save => _tagService.Tag_Save;

        /// <summary>
        /// Gets the tag.
        /// </summary>
        /// <value>The tag.</value>
        public static string Tag => _tagService.Tag;

        /// <summary>
        /// Gets the tag your points_ FR.
        /// </summary>
        /// <value>The tag your points_ FR.</value>
        public static string TagYourPoints_Fr => _tagService.TagYourPoints_Fr;

        /// <summary>
        /// Gets the tag_ add coupon.
        /// </summary>
        /// <value>The tag_ add coupon.</value>
        public static string Tag_AddCoupon => _tagService.Tag_AddCoupon;

        /// <summary>
        /// Gets the tag_ filled coupon.
        /// </summary>
        /// <value>The tag_ filled coupon.</value>
        public static string Tag_FilledCoupon => _tagService.Tag_FilledCoupon;

        /// <summary>
        /// The glyph the offers header's coupon button (a label of the icon font) draws: the font has no filled
        /// coupon tag of its own, so it reuses the offers tag, as Glyph_IconCalendar reuses a glyph.
        /// </summary>
        public static string Glyph_IconTagCouponFilled => Glyph_IconOffers;

        /// <summary>
        /// Gets the tag_ wine_ fruity and light_ fr.
        /// </summary>
        /// <value>The tag_ wine_ fruity and light_ fr.</value>
        public static string Tag_Wine_FruityAndLight_Fr => _tagService.Tag_Wine_FruityAndLight_Fr;

        /// <summary>
        /// Gets the tag_ wine_ fruity and light_ en.
        /// </summary>
        /// <value>The tag_ wine_ fruity and light_ en.</value>
        public static string Tag_Wine_FruityAndLight_En => _tagService.Tag_Wine_FruityAndLight_En;

        /// <summary>
        /// Gets the tag_ wine_ fruity and vibrant_ fr.
        /// </summary>
        /// <value>The tag_ wine_ fruity and vibrant_ fr.</value>
        public static string Tag_Wine_FruityAndVibrant_Fr => _tagService.Tag_Wine_FruityAndVibrant_Fr;

        /// <summary>
        /// Gets the tag_ wine_ fruity and vibrant_ en.
        /// </summary>
        /// <value>The tag_ wine_ fruity and vibrant_ en.</value>
        public static string Tag_Wine_FruityAndVibrant_En => _tagService.Tag_Wine_FruityAndVibrant_En;

        /// <summary>
        /// Gets the tag_ wine_ fruity and sweet_ fr.
        /// </summary>
        /// <value>The tag_ wine_ fruity and sweet_ fr.</value>
        public static string Tag_Wine_FruityAndSweet_Fr => _tagService.Tag_Wine_FruityAndSweet_Fr;

        /// <summary>
        /// Gets the tag_ wine_ fruity and sweet_ en.
        /// </summary>
        /// <value>The tag_ wine_ fruity and sweet_ en.</value>
        public static string Tag_Wine_FruityAndSweet_En => _tagService.Tag_Wine_FruityAndSweet_En;

        /// <summary>
        /// Gets the tag_ wine_ delicate and Light_ FR.
        /// </summary>
        /// <value>The tag_ wine_ delicate and Light_ FR.</value>
        public static string Tag_Wine_DelicateAndLight_Fr => _tagService.Tag_Wine_DelicateAndLight_Fr;

        /// <summary>
        /// Gets the tag_ wine_ delicate and light_ en.
        /// </summary>
        /// <value>The tag_ wine_ delicate and light_ en.</value>
        public static string Tag_Wine_DelicateAndLight_En => _tagService.Tag_Wine_DelicateAndLight_En;

        /// <summary>
        /// Gets the tag_ wine_ fruity and extra sweet_ fr.
        /// </summary>
        /// <value>The tag_ wine_ fruity and extra sweet_ fr.</value>
        public static string Tag_Wine_FruityAndExtraSweet_Fr => _tagService.Tag_Wine_FruityAndExtraSweet_Fr;

        /// <summary>
        /// Gets the tag_ wine_ fruity and extra sweet_ en.
        /// </summary>
        /// <value>The tag_ wine_ fruity and extra sweet_ en.</value>
        public static string Tag_Wine_FruityAndExtraSweet_En => _tagService.Tag_Wine_FruityAndExtraSweet_En;

        /// <summary>
        /// Gets the tag_ wine_ aromatic and supple_ fr.
        /// </summary>
        /// <value>The tag_ wine_ aromatic and supple_ fr.</value>
        public static string Tag_Wine_AromaticAndSupple_Fr => _tagService.Tag_Wine_AromaticAndSupple_Fr;

        /// <summary>
        /// Gets the tag_ wine_ aromatic and supple_ en.
        /// </summary>
        /// <value>The tag_ wine_ aromatic and supple_ en.</value>
        public static string Tag_Wine_AromaticAndSupple_En => _tagService.Tag_Wine_AromaticAndSupple_En;

        /// <summary>
        /// Gets the tag_ wine_ fruity and medium bodied_ fr.
        /// </summary>
        /// <value>The tag_ wine_ fruity and medium bodied_ fr.</value>
        public static string Tag_Wine_FruityAndMediumBodied_Fr => _tagService.Tag_Wine_FruityAndMediumBodied_Fr;

        /// <summary>
        /// Gets the tag_ wine_ fruity and medium bodied_ en.
        /// </summary>
        /// <value>The tag_ wine_ fruity and medium bodied_ en.</value>
        public static string Tag_Wine_FruityAndMediumBodied_En => _tagService.Tag_Wine_FruityAndMediumBodied_En;

        /// <summary>
        /// Gets the tag_ wine_ aromatic and mellow_ fr.
        /// </summary>
        /// <value>The tag_ wine_ aromatic and mellow_ fr.</value>
        public static string Tag_Wine_AromaticAndMellow_Fr => _tagService.Tag_Wine_AromaticAndMellow_Fr;

        /// <summary>
        /// Gets the tag_ wine_ aromatic and mellow_ en.
        /// </summary>
        /// <value>The tag_ wine_ aromatic and mellow_ en.</value>
        public static string Tag_Wine_AromaticAndMellow_En => _tagService.Tag_Wine_AromaticAndMellow_En;

        /// <summary>
        /// Gets the tag_ wine_ aromatic and robust_ fr.
        /// </summary>
        /// <value>The tag_ wine_ aromatic and robust_ fr.</value>
        public static string Tag_Wine_AromaticAndRobust_Fr => _tagService.Tag_Wine_AromaticAndRobust_Fr;

        /// <summary>
        /// Gets the tag_ wine_ aromatic and robust_ en.
        /// </summary>
        /// <value>The tag_ wine_ aromatic and robust_ en.</value>
        public static string Tag_Wine_AromaticAndRobust_En => _tagService.Tag_Wine_AromaticAndRobust_En;

        /// <summary>
        /// Gets the tag_ beer_ flavoured and refreshing_ fr.
        /// </summary>
        /// <value>The tag_ beer_ flavoured and refreshing_ fr.</value>
        public static string Tag_Beer_FlavouredAndRefreshing_Fr => _tagService.Tag_Beer_FlavouredAndRefreshing_Fr;

        /// <summary>
        /// Gets the tag_ beer_ flavoured and refreshing_ en.
        /// </summary>
        /// <value>The tag_ beer_ flavoured and refreshing_ en.</value>
        public static string Tag_Beer_FlavouredAndRefreshing_En => _tagService.Tag_Beer_FlavouredAndRefreshing_En;

        /// <summary>
        /// Gets the tag_ beer_ robust and malted_ fr.
        /// </summary>
        /// <value>The tag_ beer_ robust and malted_ fr.</value>
        public static string Tag_Beer_RobustAndMalted_Fr => _tagService.Tag_Beer_RobustAndMalted_Fr;

        /// <summary>
        /// Gets the tag_ beer_ robust and malted_ en.
        /// </summary>
        /// <value>The tag_ beer_ robust and malted_ en.</value>
        public static string Tag_Beer_RobustAndMalted_En => _tagService.Tag_Beer_RobustAndMalted_En;

        /// <summary>
        /// Gets the tag_ beer_ lighter and refreshing_ fr.
        /// </summary>
        /// <value>The tag_ beer_ lighter and refreshing_ fr.</value>
        public static string Tag_Beer_LighterAndRefreshing_Fr => _tagService.Tag_Beer_LighterAndRefreshing_Fr;

        /// <summary>
        /// Gets the tag_ beer_ lighter and refreshing_ en.
        /// </summary>
        /// <value>The tag_ beer_ lighter and refreshing_ en.</value>
        public static string Tag_Beer_LighterAndRefreshing_En => _tagService.Tag_Beer_LighterAndRefreshing_En;

        /// <summary>
        /// Gets the tag_ beer_ bold and full flavoured_ fr.
        /// </summary>
        /// <value>The tag_ beer_ bold and full flavoured_ fr.</value>
        public static string Tag_Beer_BoldAndFullFlavoured_Fr => _tagService.Tag_Beer_BoldAndFullFlavoured_Fr;

        /// <summary>
        /// Gets the tag_ beer_ bold and full flavoured_ en.
        /// </summary>
        /// <value>The tag_ beer_ bold and full flavoured_ en.</value>
        public static string Tag_Beer_BoldAndFullFlavoured_En => _tagService.Tag_Beer_BoldAndFullFlavoured_En;

        /// <summary>
        /// Gets the tag_ beer_ crisp and hoppy_ fr.
        /// </summary>
        /// <value>The tag_ beer_ crisp and hoppy_ fr.</value>
        public static string Tag_Beer_CrispAndHoppy_Fr => _tagService.Tag_Beer_CrispAndHoppy_Fr;

        /// <summary>
        /// Gets the tag_ beer_ crisp and hoppy_ en.
        /// </summary>
        /// <value>The tag_ beer_ crisp and hoppy_ en.</value>
        public static string Tag_Beer_CrispAndHoppy_En => _tagService.Tag_Beer_CrispAndHoppy_En;

        /// <summary>
        /// Gets the tag_ beer_ bright and balanced_ fr.
        /// </summary>
        /// <value>The tag_ beer_ bright and balanced_ fr.</value>
        public static string Tag_Beer_BrightAndBalanced_Fr => _tagService.Tag_Beer_BrightAndBalanced_Fr;

        /// <summary>
        /// Gets the tag_ beer_ bright and balanced_ en.
        /// </summary>
        /// <value>The tag_ beer_ bright and balanced_ en.</value>
        public static string Tag_Beer_BrightAndBalanced_En => _tagService.Tag_Beer_BrightAndBalanced_En;

        /// <summary>
        /// Gets the tag_ beer_ fruity and smooth_ fr.
        /// </summary>
        /// <value>The tag_ beer_ fruity and smooth_ fr.</value>
        public static string Tag_Beer_FruityAndSmooth_Fr => _tagService.Tag_Beer_FruityAndSmooth_Fr;

        /// <summary>
        /// Gets the tag_ beer_ fruity and smooth_ en.
        /// </summary>
        /// <value>The tag_ beer_ fruity and smooth_ en.</value>
        public static string Tag_Beer_FruityAndSmooth_En => _tagService.Tag_Beer_FruityAndSmooth_En;

        /// <summary>
        /// Gets the tag_ map pin.
        /// </summary>
        /// <value>The tag_ map pin.</value>
        public static string Tag_MapPin => _tagService.Tag_MapPin;

        #endregion TAGS

        /*---------COLOR---------*/

        private static IColorPaletteService _colorPaletteService => DependencyService.Get<IColorPaletteService>();

        #region COLOR

        /// <summary>
        /// Gets the primary red_ color.
        /// </summary>
        /// <value>The primary red_ color.</value>
        public static Color PrimaryRedColor => _colorPaletteService.Colors.PrimaryRed;

        /// <summary>
        /// Gets the primary charcoal_ color.
        /// </summary>
        /// <value>The primary charcoal_ color.</value>
        public static Color PrimaryCharcoalColor => _colorPaletteService.Colors.PrimaryCharcoal;

        /// <summary>
        /// Gets the primary yellow_ color.
        /// </summary>
        /// <value>The primary yellow_ color.</value>
        public static Color PrimaryYellowColor => _colorPaletteService.Colors.PrimaryYellow;

        /// <summary>
        /// Gets the primary purple_ color.
        /// </summary>
        /// <value>The primary purple_ color.</value>
        public static Color PrimaryPurpleColor => _colorPaletteService.Colors.PrimaryPurple;

        /// <summary>
        /// Gets the primary purple dark_ color.
        /// </summary>
        /// <value>The primary purple dark_ color.</value>
        public static Color PrimaryPurpleDarkColor => _colorPaletteService.Colors.PrimaryPurpleDark;

        /// <summary>
        /// Gets the primary magenta_ color.
        /// </summary>
        /// <value>The primary magenta_ color.</value>
        public static Color PrimaryMagentaColor => _colorPaletteService.Colors.PrimaryMagenta;

        /// <summary>
        /// Gets the gray text_ color.
        /// </summary>
        /// <value>The gray text_ color.</value>
        public static Color GrayTextColor => _colorPaletteService.Colors.GrayText;

        /// <summary>
        /// Gets the stroke_ color.
        /// </summary>
        /// <value>The stroke_ color.</value>
        public static Color StrokeColor => _colorPaletteService.Colors.Stroke;

        /// <summary>
        /// Gets the light stroke_ color.
        /// </summary>
        /// <value>The light stroke_ color.</value>
        public static Color LightStrokeColor => _colorPaletteService.Colors.LightStroke;

        /// <summary>
        /// Gets the background_ color.
        /// </summary>
        /// <value>The background_ color.</value>
        public static Color BackgroundColor => _colorPaletteService.Colors.Background;

        /// <summary>
        /// Gets the light background_ color.
        /// </summary>
        /// <value>The light background_ color.</value>
        public static Color LightBackgroundColor => _colorPaletteService.Colors.LightBackground;

        /// <summary>
        /// Gets the white_ color.
        /// </summary>
        /// <value>The white_ color.</value>
        public static Color WhiteColor => _colorPaletteService.Colors.White;

        /// <summary>
        /// Gets the black_ color.
        /// </summary>
        /// <value>The black_ color.</value>
        public static Color BlackColor => _colorPaletteService.Colors.Black;

        /// <summary>
        /// Gets the active light_ color.
        /// </summary>
        /// <value>The active light_ color.</value>
        public static Color ActiveLightColor => _colorPaletteService.Colors.ActiveLight;

        /// <summary>
        /// Gets the background shade_ color.
        /// </summary>
        /// <value>The background shade_ color.</value>
        public static Color BackgroundShadeColor => _colorPaletteService.Colors.BackgroundShade;

        /// <summary>
        /// Gets the background shade intense_ color.
        /// </summary>
        /// <value>The background shade intense_ color.</value>
        public static Color BackgroundShadeIntenseColor => _colorPaletteService.Colors.BackgroundShadeIntense;

        /// <summary>
        /// Gets the unavailable gray_ color.
        /// </summary>
        /// <value>The unavailable gray_ color.</value>
        public static Color UnavailableGrayColor => _colorPaletteService.Colors.UnavailableGray;

        /// <summary>
        /// Gets the dark background_ color.
        /// </summary>
        /// <value>The dark background_ color.</value>
        public static Color DarkBackgroundColor => _colorPaletteService.Colors.DarkBackground;

        /// <summary>
        /// Gets the aisles_ color.
        /// </summary>
        /// <value>The aisles_ color.</value>
        public static Color AislesColor => _colorPaletteService.Colors.Aisles;

        /// <summary>
        /// Gets the aisles dark blue_ color.
        /// </summary>
        /// <value>The aisles dark blue_ color.</value>
        public static Color AislesDarkBlueColor => _colorPaletteService.Colors.AislesDarkBlue;

        /// <summary>
        /// Gets the aisles light blue_ color.
        /// </summary>
        /// <value>The aisles light blue_ color.</value>
        public static Color AislesLightBlueColor => _colorPaletteService.Colors.AislesLightBlue;

        /// <summary>
        /// Gets the aisles dark green_ color.
        /// </summary>
        /// <value>The aisles dark green_ color.</value>
        public static Color AislesDarkGreenColor => _colorPaletteService.Colors.AislesDarkGreen;

        /// <summary>
        /// Gets the aisles light green_ color.
        /// </summary>
        /// <value>The aisles light green_ color.</value>
        public static Color AislesLightGreenColor => _colorPaletteService.Colors.AislesLightGreen;

        /// <summary>
        /// Gets the aisles dark orange_ color.
        /// </summary>
        /// <value>The aisles dark orange_ color.</value>
        public static Color AislesDarkOrangeColor => _colorPaletteService.Colors.AislesDarkOrange;

        /// <summary>
        /// Gets the aisles light orange_ color.
        /// </summary>
        /// <value>The aisles light orange_ color.</value>
        public static Color AislesLightOrangeColor => _colorPaletteService.Colors.AislesLightOrange;

        /// <summary>
        /// Gets the secondary green_ color.
        /// </summary>
        /// <value>The secondary green_ color.</value>
        public static Color SecondaryGreen => _colorPaletteService.Colors.SecondaryGreen;

        /// <summary>
        /// Gets the secondary yellow_ color.
        /// </summary>
        /// <value>The secondary yellow_ color.</value>
        public static Color SecondaryYellow => _colorPaletteService.Colors.SecondaryYellow;

        /// <summary>
        /// Gets the secondary blue_ color.
        /// </summary>
        /// <value>The secondary blue_ color.</value>
        public static Color SecondaryBlue => _colorPaletteService.Colors.SecondaryBlue;

        /// <summary>
        /// Gets the secondary pink_ color.
        /// </summary>
        /// <value>The secondary pink_ color.</value>
        public static Color SecondaryPink => _colorPaletteService.Colors.SecondaryPink;

        /// <summary>
        /// Gets the enabled_ color.
        /// </summary>
        /// <value>The enabled_ color.</value>
        public static Color EnabledColor => _colorPaletteService.Colors.Enabled;

        /// <summary>
        /// Gets the pressed dark_ color.
        /// </summary>
        /// <value>The pressed dark_ color.</value>
        public static Color PressedDarkColor => _colorPaletteService.Colors.PressedDark;

        /// <summary>
        /// Gets the hover dark_ color.
        /// </summary>
        /// <value>The hover dark_ color.</value>
        public static Color HoverDarkColor => _colorPaletteService.Colors.HoverDark;

        /// <summary>
        /// Gets the disabled dark_ color.
        /// </summary>
        /// <value>The disabled dark_ color.</value>
        public static Color DisabledDarkColor => _colorPaletteService.Colors.DisabledDark;

        /// <summary>
        /// Gets the disabled light_ color.
        /// </summary>
        /// <value>The disabled light_ color.</value>
        public static Color DisabledLightColor => _colorPaletteService.Colors.DisabledLight;

        /// <summary>
        /// Gets the focus_ color.
        /// </summary>
        /// <value>The focus_ color.</value>
        public static Color FocusColor => _colorPaletteService.Colors.Focus;

        /// <summary>
        /// Gets the pressed light_ color.
        /// </summary>
        /// <value>The pressed light_ color.</value>
        public static Color PressedLightColor => _colorPaletteService.Colors.PressedLight;

        /// <summary>
        /// Gets the hover light_ color.
        /// </summary>
        /// <value>The hover light_ color.</value>
        public static Color HoverLightColor => _colorPaletteService.Colors.HoverLight;

        /// <summary>
        /// Gets the button yellow_ color.
        /// </summary>
        /// <value>The button yellow_ color.</value>
        public static Color ButtonYellow => _colorPaletteService.Colors.ButtonYellow;

        /// <summary>
        /// Gets the button green_ color.
        /// </summary>
        /// <value>The button green_ color.</value>
        public static Color ButtonGreen => _colorPaletteService.Colors.ButtonGreen;

        /// <summary>
        /// Gets the success_ color.
        /// </summary>
        /// <value>The success_ color.</value>
        public static Color SuccessColor => _colorPaletteService.Colors.Success;

        /// <summary>
        /// Gets the error_ color.
        /// </summary>
        /// <value>The error_ color.</value>
        public static Color ErrorColor => _colorPaletteService.Colors.Error;

        /// <summary>
        /// Gets the warning_ color.
        /// </summary>
        /// <value>The warning_ color.</value>
        public static Color WarningColor => _colorPaletteService.Colors.Warning;

        /// <summary>
        /// Gets the my tastes color.
        /// </summary>
        /// <value>The my tastes color.</value>
        public static Color MyTastesColor => _colorPaletteService.Colors.MyTastes;

        /// <summary>
        /// Gets the my tastes dark color.
        /// </summary>
        /// <value>The my tastes dark color.</value>
        public static Color MyTastesDarkColor => _colorPaletteService.Colors.MyTastesDark;

        /// <summary>
        /// Gets the my rewards color.
        /// </summary>
        /// <value>The my rewards color.</value>
        public static Color MyRewardsColor => _colorPaletteService.Colors.MyRewards;

        /// <summary>
        /// Gets the my rewards dark color.
        /// </summary>
        /// <value>The my rewards dark color.</value>
        public static Color MyRewardsDarkColor => _colorPaletteService.Colors.MyRewardsDark;

        /// <summary>
        /// Gets the aisle_ green_ color.
        /// </summary>
        /// <value>The aisle_ green_ color.</value>
        public static Color Aisle_GreenColor => _colorPaletteService.Colors.Aisle_Green;

        /// <summary>
        /// Gets the aisle_ orange_ color.
        /// </summary>
        /// <value>The aisle_ orange_ color.</value>
        public static Color Aisle_OrangeColor => _colorPaletteService.Colors.Aisle_Orange;

        /// <summary>
        /// Gets the air miles color.
        /// </summary>
        /// <value>The air miles color.</value>
        public static Color AirMilesColor => _colorPaletteService.Colors.AirMiles;

        /// <summary>
        /// Gets the air miles passeport color.
        /// </summary>
        /// <value>The air miles passeport color.</value>
        public static Color AirMilesPasseportColor => _colorPaletteService.Colors.AirMilesPasseport;

        /// <summary>
        /// Gets the air miles fiddlehead color.
        /// </summary>
        /// <value>The air miles fiddlehead color.</value>
        public static Color AirMilesFiddleheadColor => _colorPaletteService.Colors.AirMilesFiddlehead;

        /// <summary>
        /// Gets the air miles plum color.
        /// </summary>
        /// <value>The air miles plum color.</value>
        public static Color AirMilesPlumColor => _colorPaletteService.Colors.AirMilesPlum;

        /// <summary>
        /// Gets the thunder bucks color.
        /// </summary>
        /// <value>The thunder bucks color.</value>
        public static Color ThunderBucksColor => _colorPaletteService.Colors.ThunderBucks;

        /// <summary>
        /// Gets the thunder bucks yellow color.
        /// </summary>
        /// <value>The thunder bucks yellow color.</value>
        public static Color ThunderBucksYellowColor => _colorPaletteService.Colors.ThunderBucksYellow;

        /// <summary>
        /// Gets the sans dortevik clipped coupon color.
        /// </summary>
        /// <value>The sans dortevik clipped coupon color.</value>
        public static Color SansDortevikClippedCouponColor => _colorPaletteService.Colors.SansDortevikClippedCouponColor;

        /// <summary>
        /// Gets the fresh to go gray color.
        /// </summary>
        /// <value>The fresh to go gray color.</value>
        public static Color FreshToGoGrayColor => _colorPaletteService.Colors.FreshToGoGray;

        /// <summary>
        /// Gets the fresh to go green color.
        /// </summary>
        /// <value>The fresh to go green color.</value>
        public static Color FreshToGoGreenColor => _colorPaletteService.Colors.FreshToGoGreen;

        /// <summary>
        /// Gets the mhmc Quebec color.
        /// </summary>
        /// <value>The mhmc Quebec color.</value>
        public static Color MHMCQuebecColor => _colorPaletteService.Colors.MHMCQuebec;

        /// <summary>
        /// Gets the mhmc Ontario color.
        /// </summary>
        /// <value>The mhmc Ontario color.</value>
        public static Color MHMCOntarioColor => _colorPaletteService.Colors.MHMCOntario;

        /// <summary>
        /// Gets the status bar_ color.
        /// </summary>
        /// <value>The status bar_ color.</value>
        public static Color StatusBarColor => _colorPaletteService.Colors.StatusBar;

        /// <summary>
        /// Gets the navigation bar background_ color.
        /// </summary>
        /// <value>The navigation bar background_ color.</value>
        public static Color NavigationBarBackgroundColor => _colorPaletteService.Colors.NavigationBarBackground;

        /// <summary>
        /// Gets the navigation bar foreground_ color.
        /// </summary>
        /// <value>The navigation bar foreground_ color.</value>
        public static Color NavigationBarForegroundColor => _colorPaletteService.Colors.NavigationBarForeground;

        /// <summary>
        /// Gets the system navigation bar color.
        /// </summary>
        /// <value>The system navigation bar color.</value>
        public static Color SystemNavigationBarColor => _colorPaletteService.Colors.SystemNavigationBar;

        /// <summary>
        /// Gets the status bar text style.
        /// </summary>
        /// <value>The status bar text style.</value>
        public static StatusBarTextStyleEnum StatusBarTextStyle => _colorPaletteService.Colors.StatusBarTextStyle;

        /// <summary>
        /// Gets the navigation bar navigation icon_ color.
        /// </summary>
        /// <value>The navigation bar navigation icon_ color.</value>
        public static Color NavigationBarNavigationIconColor => _colorPaletteService.Colors.NavigationBarNavigationIcon;

        /// <summary>
        /// Gets the navigation bar enabled toolbar item_ color.
        /// </summary>
        /// <value>The navigation bar enabled toolbar item_ color.</value>
        public static Color NavigationBarEnabledToolbarItemColor => _colorPaletteService.Colors.NavigationBarEnabledToolbarItem;

        /// <summary>
        /// Gets the navigation bar disabled toolbar item_ color.
        /// </summary>
        /// <value>The navigation bar disabled toolbar item_ color.</value>
        public static Color NavigationBarDisabledToolbarItemColor => _colorPaletteService.Colors.NavigationBarDisabledToolbarItem;

        /// <summary>
        /// Gets the image source of the loading screen.
        /// </summary>
        /// <value>The image source of the loading screen.</value>
        public static string LoadingScreenImageSource => _colorPaletteService.Colors.LoadingScreenImageSource;

        /// <summary>
        /// Gets the activity indicator color of the loading screen.
        /// </summary>
        /// <value>The activity indicator color of the loading screen.</value>
        public static Color LoadingScreenActivityIndicatorColor => _colorPaletteService.Colors.LoadingScreenActivityIndicator;

        /// <summary>
        /// Gets the loading screen_ color.
        /// </summary>
        /// <value>The loading screen_ color.</value>
        public static Color LoadingScreenColor => Color.FromArgb("#d81e05");

        /// <summary>
        /// Gets the start color pf the gradient background of the loading screen.
        /// </summary>
        /// <value>The start color pf the gradient background of the loading screen.</value>
        public static Color LoadingScreenGradientStartColor => Color.FromArgb("#124B8E");

        /// <summary>
        /// Gets the end color pf the gradient background of the loading screen.
        /// </summary>
        /// <value>The end color pf the gradient background of the loading screen.</value>
        public static Color LoadingScreenGradientEndColor => Color.FromArgb("#0F99D6");

        /// <summary>
        /// Gets the top menu text color.
        /// </summary>
        /// <value>The top menu text color.</value>
        public static Color TopMenuTextColor => _colorPaletteService.Colors.TopMenuText;

        /// <summary>
        /// Gets the top menu text pressed color.
        /// </summary>
        /// <value>The top menu text pressed color.</value>
        public static Color TopMenuTextPressedColor => _colorPaletteService.Colors.TopMenuTextPressed;

        /// <summary>
        /// Gets the top menu text disabled color.
        /// </summary>
        /// <value>The top menu text disabled color.</value>
        public static Color TopMenuTextDisabledColor => _colorPaletteService.Colors.TopMenuTextDisabled;

        /// <summary>
        /// Gets the bottom menu text color.
        /// </summary>
        /// <value>The bottom menu text color.</value>
        public static Color BottomMenuTextColor => _colorPaletteService.Colors.BottomMenuText;

        /// <summary>
        /// Gets the bottom menu text pressed color.
        /// </summary>
        /// <value>The bottom menu text pressed color.</value>
        public static Color BottomMenuTextPressedColor => _colorPaletteService.Colors.BottomMenuTextPressed;

        /// <summary>
        /// Gets the bottom menu text selected color.
        /// </summary>
        /// <value>The bottom menu text selected color.</value>
        public static Color BottomMenuTextSelectedColor => _colorPaletteService.Colors.BottomMenuTextSelected;

        /// <summary>
        /// Gets the bottom menu text disabled color.
        /// </summary>
        /// <value>The bottom menu text disabled color.</value>
        public static Color BottomMenuTextDisabledColor => _colorPaletteService.Colors.BottomMenuTextDisabled;

        /// <summary>
        /// Gets the bottom menu icon selected color.
        /// </summary>
        /// <value>The bottom menu icon selected color.</value>
        public static Color BottomMenuIconSelectedColor => _colorPaletteService.Colors.BottomMenuIconSelected;

        /// <summary>
        /// Gets the bottom menu icon pressed color.
        /// </summary>
        /// <value>The bottom menu icon pressed color.</value>
        public static Color BottomMenuIconPressedColor => _colorPaletteService.Colors.BottomMenuIconPressed;

        /// <summary>
        /// Gets the menu button content layout.
        /// </summary>
        /// <value>The menu button content layout.</value>
        public static ButtonContentLayout MenuButtonContentLayout => new(ButtonContentLayout.ImagePosition.Top, 3);

        /// <summary>
        /// Gets the input outlined background_ color.
        /// </summary>
        /// <value>The input outlined background_ color.</value>
        public static Color InputOutlinedBackgroundColor => _colorPaletteService.Colors.InputOutlinedBackground;

        /// <summary>
        /// Gets the input outlined background disabled_ color.
        /// </summary>
        /// <value>The input outlined background disabled_ color.</value>
        public static Color InputOutlinedBackgroundDisabledColor => _colorPaletteService.Colors.InputOutlinedBackgroundDisabled;

        /// <summary>
        /// Gets the input outlined background focused_ color.
        /// </summary>
        /// <value>The input outlined background focused_ color.</value>
        public static Color InputOutlinedBackgroundFocusedColor => _colorPaletteService.Colors.InputOutlinedBackgroundFocused;

        /// <summary>
        /// Gets the input outlined border_ color.
        /// </summary>
        /// <value>The input outlined border_ color.</value>
        public static Color InputOutlinedBorderColor => _colorPaletteService.Colors.InputOutlinedBorder;

        /// <summary>
        /// Gets the input outlined border disabled_ color.
        /// </summary>
        /// <value>The input outlined border disabled_ color.</value>
        public static Color InputOutlinedBorderDisabledColor => _colorPaletteService.Colors.InputOutlinedBorderDisabled;

        /// <summary>
        /// Gets the input outlined border hover_ color.
        /// </summary>
        /// <value>The input outlined border hover_ color.</value>
        public static Color InputOutlinedBorderHoverColor => _colorPaletteService.Colors.InputOutlinedBorderHover;

        /// <summary>
        /// Gets the input outlined border hover focused_ color.
        /// </summary>
        /// <value>The input outlined border hover focused_ color.</value>
        public static Color InputOutlinedBorderHoverFocusedColor => _colorPaletteService.Colors.InputOutlinedBorderHoverFocused;

        /// <summary>
        /// Gets the input outlined placeholder_ color.
        /// </summary>
        /// <value>The input outlined placeholder_ color.</value>
        public static Color InputOutlinedPlaceholderColor => _colorPaletteService.Colors.InputOutlinedPlaceholder;

        /// <summary>
        /// Gets the input outlined placeholder disabled_ color.
        /// </summary>
        /// <value>The input outlined placeholder disabled_ color.</value>
        public static Color InputOutlinedPlaceholderDisabledColor => _colorPaletteService.Colors.InputOutlinedPlaceholderDisabled;

        /// <summary>
        /// Gets the input outlined text_ color.
        /// </summary>
        /// <value>The input outlined text_ color.</value>
        public static Color InputOutlinedTextColor => _colorPaletteService.Colors.InputOutlinedText;

        /// <summary>
        /// Gets the input outlined text disabled_ color.
        /// </summary>
        /// <value>The input outlined text disabled_ color.</value>
        public static Color InputOutlinedTextDisabledColor => _colorPaletteService.Colors.InputOutlinedTextDisabled;

        /// <summary>
        /// Gets the input outlined background error_ color.
        /// </summary>
        /// <value>The input outlined background error_ color.</value>
        public static Color InputOutlinedBackgroundErrorColor => _colorPaletteService.Colors.InputOutlinedBackgroundError;

        /// <summary>
        /// Gets the input outlined background focused error_ color.
        /// </summary>
        /// <value>The input outlined background focused error_ color.</value>
        public static Color InputOutlinedBackgroundFocusedErrorColor => _colorPaletteService.Colors.InputOutlinedBackgroundFocusedError;

        /// <summary>
        /// Gets the input outlined border error_ color.
        /// </summary>
        /// <value>The input outlined border error_ color.</value>
        public static Color InputOutlinedBorderErrorColor => _colorPaletteService.Colors.InputOutlinedBorderError;

        /// <summary>
        /// Gets the input outlined border hover error_ color.
        /// </summary>
        /// <value>The input outlined border hover error_ color.</value>
        public static Color InputOutlinedBorderHoverErrorColor => _colorPaletteService.Colors.InputOutlinedBorderHoverError;

        /// <summary>
        /// Gets the input outlined border hover focused error_ color.
        /// </summary>
        /// <value>The input outlined border hover focused error_ color.</value>
        public static Color InputOutlinedBorderHoverFocusedErrorColor => _colorPaletteService.Colors.InputOutlinedBorderHoverFocusedError;

        /// <summary>
        /// Gets the input outlined placeholder error_ color.
        /// </summary>
        /// <value>The input outlined placeholder error_ color.</value>
        public static Color InputOutlinedPlaceholderErrorColor => _colorPaletteService.Colors.InputOutlinedPlaceholderError;

        /// <summary>
        /// Gets the input outlined text error_ color.
        /// </summary>
        /// <value>The input outlined text error_ color.</value>
        public static Color InputOutlinedTextErrorColor => _colorPaletteService.Colors.InputOutlinedTextError;

        /// <summary>
        /// Gets the input filled background_ color.
        /// </summary>
        /// <value>The input filled background_ color.</value>
        public static Color InputFilledBackgroundColor => _colorPaletteService.Colors.InputFilledBackground;

        /// <summary>
        /// Gets the input filled background disabled_ color.
        /// </summary>
        /// <value>The input filled background disabled_ color.</value>
        public static Color InputFilledBackgroundDisabledColor => _colorPaletteService.Colors.InputFilledBackgroundDisabled;

        /// <summary>
        /// Gets the input filled background focused_ color.
        /// </summary>
        /// <value>The input filled background focused_ color.</value>
        public static Color InputFilledBackgroundFocusedColor => _colorPaletteService.Colors.InputFilledBackgroundFocused;

        /// <summary>
        /// Gets the input filled border_ color.
        /// </summary>
        /// <value>The input filled border_ color.</value>
        public static Color InputFilledBorderColor => _colorPaletteService.Colors.InputFilledBorder;

        /// <summary>
        /// Gets the input filled border disabled_ color.
        /// </summary>
        /// <value>The input filled border disabled_ color.</value>
        public static Color InputFilledBorderDisabledColor => _colorPaletteService.Colors.InputFilledBorderDisabled;

        /// <summary>
        /// Gets the input filled border hover_ color.
        /// </summary>
        /// <value>The input filled border hover_ color.</value>
        public static Color InputFilledBorderHoverColor => _colorPaletteService.Colors.InputFilledBorderHover;

        /// <summary>
        /// Gets the input filled border hover focused_ color.
        /// </summary>
        /// <value>The input filled border hover focused_ color.</value>
        public static Color InputFilledBorderHoverFocusedColor => _colorPaletteService.Colors.InputFilledBorderHoverFocused;

        /// <summary>
        /// Gets the input filled placeholder_ color.
        /// </summary>
        /// <value>The input filled placeholder_ color.</value>
        public static Color InputFilledPlaceholderColor => _colorPaletteService.Colors.InputFilledPlaceholder;

        /// <summary>
        /// Gets the input filled placeholder disabled_ color.
        /// </summary>
        /// <value>The input filled placeholder disabled_ color.</value>
        public static Color InputFilledPlaceholderDisabledColor => _colorPaletteService.Colors.InputFilledPlaceholderDisabled;

        /// <summary>
        /// Gets the input filled text_ color.
        /// </summary>
        /// <value>The input filled text_ color.</value>
        public static Color InputFilledTextColor => _colorPaletteService.Colors.InputFilledText;

        /// <summary>
        /// Gets the input filled text disabled_ color.
        /// </summary>
        /// <value>The input filled text disabled_ color.</value>
        public static Color InputFilledTextDisabledColor => _colorPaletteService.Colors.InputFilledTextDisabled;

        /// <summary>
        /// Gets the input filled background error_ color.
        /// </summary>
        /// <value>The input filled background error_ color.</value>
        public static Color InputFilledBackgroundErrorColor => _colorPaletteService.Colors.InputFilledBackgroundError;

        /// <summary>
        /// Gets the input filled background focused error_ color.
        /// </summary>
        /// <value>The input filled background focused error_ color.</value>
        public static Color InputFilledBackgroundFocusedErrorColor => _colorPaletteService.Colors.InputFilledBackgroundFocusedError;

        /// <summary>
        /// Gets the input filled border error_ color.
        /// </summary>
        /// <value>The input filled border error_ color.</value>
        public static Color InputFilledBorderErrorColor => _colorPaletteService.Colors.InputFilledBorderError;

        /// <summary>
        /// Gets the input filled border hover error_ color.
        /// </summary>
        /// <value>The input filled border hover error_ color.</value>
        public static Color InputFilledBorderHoverErrorColor => _colorPaletteService.Colors.InputFilledBorderHoverError;

        /// <summary>
        /// Gets the input filled border hover focused error_ color.
        /// </summary>
        /// <value>The input filled border hover focused error_ color.</value>
        public static Color InputFilledBorderHoverFocusedErrorColor => _colorPaletteService.Colors.InputFilledBorderHoverFocusedError;

        /// <summary>
        /// Gets the input filled placeholder error_ color.
        /// </summary>
        /// <value>The input filled placeholder error_ color.</value>
        public static Color InputFilledPlaceholderErrorColor => _colorPaletteService.Colors.InputFilledPlaceholderError;

        /// <summary>
        /// Gets the input filled text error_ color.
        /// </summary>
        /// <value>The input filled text error_ color.</value>
        public static Color InputFilledTextErrorColor => _colorPaletteService.Colors.InputFilledTextError;

        /// <summary>
        /// Gets the button contained light background_ color.
        /// </summary>
        /// <value>The button contained light background_ color.</value>
        public static Color ButtonContainedLightBackgroundColor => _colorPaletteService.Colors.ButtonContainedLightBackground;

        /// <summary>
        /// Gets the button contained light background pressed_ color.
        /// </summary>
        /// <value>The button contained light background pressed_ color.</value>
        public static Color ButtonContainedLightBackgroundPressedColor => _colorPaletteService.Colors.ButtonContainedLightBackgroundPressed;

        /// <summary>
        /// Gets the button contained light high light_ color.
        /// </summary>
        /// <value>The button contained light high light_ color.</value>
        public static Color ButtonContainedLightHighlightColor => _colorPaletteService.Colors.ButtonContainedLightHighlight;

        /// <summary>
        /// Gets the button contained light background disabled_ color.
        /// </summary>
        /// <value>The button contained light background disabled_ color.</value>
        public static Color ButtonContainedLightBackgroundDisabledColor => _colorPaletteService.Colors.ButtonContainedLightBackgroundDisabled;

        /// <summary>
        /// Gets the button contained light foreground_ color.
        /// </summary>
        /// <value>The button contained light foreground_ color.</value>
        public static Color ButtonContainedLightForegroundColor => _colorPaletteService.Colors.ButtonContainedLightForeground;

        /// <summary>
        /// Gets the button contained light foreground pressed_ color.
        /// </summary>
        /// <value>The button contained light foreground pressed_ color.</value>
        public static Color ButtonContainedLightForegroundPressedColor => _colorPaletteService.Colors.ButtonContainedLightForegroundPressed;

        /// <summary>
        /// Gets the button contained light foreground disabled_ color.
        /// </summary>
        /// <value>The button contained light foreground disabled_ color.</value>
        public static Color ButtonContainedLightForegroundDisabledColor => _colorPaletteService.Colors.ButtonContainedLightForegroundDisabled;

        /// <summary>
        /// Gets the button contained light shadow_ color.
        /// </summary>
        /// <value>The button contained light shadow_ color.</value>
        public static Color ButtonContainedLightShadowColor => _colorPaletteService.Colors.ButtonContainedLightShadow;

        /// <summary>
        /// Gets the button contained dark background_ color.
        /// </summary>
        /// <value>The button contained dark background_ color.</value>
        public static Color ButtonContainedDarkBackgroundColor => _colorPaletteService.Colors.ButtonContainedDarkBackground;

        /// <summary>
        /// Gets the button contained dark background pressed_ color.
        /// </summary>
        /// <value>The button contained dark background pressed_ color.</value>
        public static Color ButtonContainedDarkBackgroundPressedColor => _colorPaletteService.Colors.ButtonContainedDarkBackgroundPressed;

        /// <summary>
        /// Gets the button contained dark h igh dark_ color.
        /// </summary>
        /// <value>The button contained dark h igh dark_ color.</value>
        public static Color ButtonContainedDarkHighDarkColor => _colorPaletteService.Colors.ButtonContainedDarkHighlight;

        /// <summary>
        /// Gets the button contained dark background disabled_ color.
        /// </summary>
        /// <value>The button contained dark background disabled_ color.</value>
        public static Color ButtonContainedDarkBackgroundDisabledColor => _colorPaletteService.Colors.ButtonContainedDarkBackgroundDisabled;

        /// <summary>
        /// Gets the button contained dark foreground_ color.
        /// </summary>
        /// <value>The button contained dark foreground_ color.</value>
        public static Color ButtonContainedDarkForegroundColor => _colorPaletteService.Colors.ButtonContainedDarkForeground;

        /// <summary>
        /// Gets the button contained dark foreground pressed_ color.
        /// </summary>
        /// <value>The button contained dark foreground pressed_ color.</value>
        public static Color ButtonContainedDarkForegroundPressedColor => _colorPaletteService.Colors.ButtonContainedDarkForegroundPressed;

        /// <summary>
        /// Gets the button contained dark foreground disabled_ color.
        /// </summary>
        /// <value>The button contained dark foreground disabled_ color.</value>
        public static Color ButtonContainedDarkForegroundDisabledColor => _colorPaletteService.Colors.ButtonContainedDarkForegroundDisabled;

        /// <summary>
        /// Gets the button contained dark shadow_ color.
        /// </summary>
        /// <value>The button contained dark shadow_ color.</value>
        public static Color ButtonContainedDarkShadowColor => _colorPaletteService.Colors.ButtonContainedDarkShadow;

        /// <summary>
        /// Gets the button coupon light background_ color.
        /// </summary>
        /// <value>The button coupon light background_ color.</value>
        public static Color ButtonCouponLightBackgroundColor => _colorPaletteService.Colors.ButtonCouponLightBackground;

        /// <summary>
        /// Gets the button coupon light background pressed_ color.
        /// </summary>
        /// <value>The button coupon light background pressed_ color.</value>
        public static Color ButtonCouponLightBackgroundPressedColor => _colorPaletteService.Colors.ButtonCouponLightBackgroundPressed;

        /// <summary>
        /// Gets the button coupon light high light_ color.
        /// </summary>
        /// <value>The button coupon light high light_ color.</value>
        public static Color ButtonCouponLightHighlightColor => _colorPaletteService.Colors.ButtonCouponLightHighlight;

        /// <summary>
        /// Gets the button coupon light background disabled_ color.
        /// </summary>
        /// <value>The button coupon light background disabled_ color.</value>
        public static Color ButtonCouponLightBackgroundDisabledColor => _colorPaletteService.Colors.ButtonCouponLightBackgroundDisabled;

        /// <summary>
        /// Gets the button coupon light foreground_ color.
        /// </summary>
        /// <value>The button coupon light foreground_ color.</value>
        public static Color ButtonCouponLightForegroundColor => _colorPaletteService.Colors.ButtonCouponLightForeground;

        /// <summary>
        /// Gets the button coupon light foreground pressed_ color.
        /// </summary>
        /// <value>The button coupon light foreground pressed_ color.</value>
        public static Color ButtonCouponLightForegroundPressedColor => _colorPaletteService.Colors.ButtonCouponLightForegroundPressed;

        /// <summary>
        /// Gets the button coupon light foreground disabled_ color.
        /// </summary>
        /// <value>The button coupon light foreground disabled_ color.</value>
        public static Color ButtonCouponLightForegroundDisabledColor => _colorPaletteService.Colors.ButtonCouponLightForegroundDisabled;

        /// <summary>
        /// Gets the button coupon light shadow_ color.
        /// </summary>
        /// <value>The button coupon light shadow_ color.</value>
        public static Color ButtonCouponLightShadowColor => _colorPaletteService.Colors.ButtonCouponLightShadow;

        /// <summary>
        /// Gets the button coupon dark background_ color.
        /// </summary>
        /// <value>The button coupon dark background_ color.</value>
        public static Color ButtonCouponDarkBackgroundColor => _colorPaletteService.Colors.ButtonCouponDarkBackground;

        /// <summary>
        /// Gets the button coupon dark background pressed_ color.
        /// </summary>
        /// <value>The button coupon dark background pressed_ color.</value>
        public static Color ButtonCouponDarkBackgroundPressedColor => _colorPaletteService.Colors.ButtonCouponDarkBackgroundPressed;

        /// <summary>
        /// Gets the button coupon dark h igh dark_ color.
        /// </summary>
        /// <value>The button coupon dark h igh dark_ color.</value>
        public static Color ButtonCouponDarkHighDarkColor => _colorPaletteService.Colors.ButtonCouponDarkHighlight;

        /// <summary>
        /// Gets the button coupon dark background disabled_ color.
        /// </summary>
        /// <value>The button coupon dark background disabled_ color.</value>
        public static Color ButtonCouponDarkBackgroundDisabledColor => _colorPaletteService.Colors.ButtonCouponDarkBackgroundDisabled;

        /// <summary>
        /// Gets the button coupon dark foreground_ color.
        /// </summary>
        /// <value>The button coupon dark foreground_ color.</value>
        public static Color ButtonCouponDarkForegroundColor => _colorPaletteService.Colors.ButtonCouponDarkForeground;

        /// <summary>
        /// Gets the button coupon dark foreground pressed_ color.
        /// </summary>
        /// <value>The button coupon dark foreground pressed_ color.</value>
        public static Color ButtonCouponDarkForegroundPressedColor => _colorPaletteService.Colors.ButtonCouponDarkForegroundPressed;

        /// <summary>
        /// Gets the button coupon dark foreground disabled_ color.
        /// </summary>
        /// <value>The button coupon dark foreground disabled_ color.</value>
        public static Color ButtonCouponDarkForegroundDisabledColor => _colorPaletteService.Colors.ButtonCouponDarkForegroundDisabled;

        /// <summary>
        /// Gets the button coupon dark shadow_ color.
        /// </summary>
        /// <value>The button coupon dark shadow_ color.</value>
        public static Color ButtonCouponDarkShadowColor => _colorPaletteService.Colors.ButtonCouponDarkShadow;

        /// <summary>
        /// Gets the button outlined light background_ color.
        /// </summary>
        /// <value>The button outlined light background_ color.</value>
        public static Color ButtonOutlinedLightBackgroundColor => _colorPaletteService.Colors.ButtonOutlinedLightBackground;

        /// <summary>
        /// Gets the button outlined light background disabled_ color.
        /// </summary>
        /// <value>The button outlined light background disabled_ color.</value>
        public static Color ButtonOutlinedLightBackgroundDisabledColor => _colorPaletteService.Colors.ButtonOutlinedLightBackgroundDisabled;

        /// <summary>
        /// Gets the button outlined light high light_ color.
        /// </summary>
        /// <value>The button outlined light high light_ color.</value>
        public static Color ButtonOutlinedLightHighlightColor => _colorPaletteService.Colors.ButtonOutlinedLightHighlight;

        /// <summary>
        /// Gets the button outlined light background pressed_ color.
        /// </summary>
        /// <value>The button outlined light background pressed_ color.</value>
        public static Color ButtonOutlinedLightBackgroundPressedColor => _colorPaletteService.Colors.ButtonOutlinedLightBackgroundPressed;

        /// <summary>
        /// Gets the button outlined light foreground disabled_ color.
        /// </summary>
        /// <value>The button outlined light foreground disabled_ color.</value>
        public static Color ButtonOutlinedLightForegroundDisabledColor => _colorPaletteService.Colors.ButtonOutlinedLightForegroundDisabled;

        /// <summary>
        /// Gets the button outlined light foreground_ color.
        /// </summary>
        /// <value>The button outlined light foreground_ color.</value>
        public static Color ButtonOutlinedLightForegroundColor => _colorPaletteService.Colors.ButtonOutlinedLightForeground;

        /// <summary>
        /// Gets the button outlined light foreground pressed_ color.
        /// </summary>
        /// <value>The button outlined light foreground pressed_ color.</value>
        public static Color ButtonOutlinedLightForegroundPressedColor => _colorPaletteService.Colors.ButtonOutlinedLightForegroundPressed;

        /// <summary>
        /// Gets the button outlined light border_ color.
        /// </summary>
        /// <value>The button outlined light border_ color.</value>
        public static Color ButtonOutlinedLightBorderColor => _colorPaletteService.Colors.ButtonOutlinedLightBorder;

        /// <summary>
        /// Gets the button outlined light border pressed_ color.
        /// </summary>
        /// <value>The button outlined light border pressed_ color.</value>
        public static Color ButtonOutlinedLightBorderPressedColor => _colorPaletteService.Colors.ButtonOutlinedLightBorderPressed;

        /// <summary>
        /// Gets the button outlined light border disabled_ color.
        /// </summary>
        /// <value>The button outlined light border disabled_ color.</value>
        public static Color ButtonOutlinedLightBorderDisabledColor => _colorPaletteService.Colors.ButtonOutlinedLightBorderDisabled;

        /// <summary>
        /// Gets the button outlined light shadow_ color.
        /// </summary>
        /// <value>The button outlined light shadow_ color.</value>
        public static Color ButtonOutlinedLightShadowColor => _colorPaletteService.Colors.ButtonOutlinedLightShadow;

        /// <summary>
        /// Gets the button outlined dark background_ color.
        /// </summary>
        /// <value>The button outlined dark background_ color.</value>
        public static Color ButtonOutlinedDarkBackgroundColor => _colorPaletteService.Colors.ButtonOutlinedDarkBackground;

        /// <summary>
        /// Gets the button outlined dark background disabled_ color.
        /// </summary>
        /// <value>The button outlined dark background disabled_ color.</value>
        public static Color ButtonOutlinedDarkBackgroundDisabledColor => _colorPaletteService.Colors.ButtonOutlinedDarkBackgroundDisabled;

        /// <summary>
        /// Gets the button outlined dark high light_ color.
        /// </summary>
        /// <value>The button outlined dark high light_ color.</value>
        public static Color ButtonOutlinedDarkHighlightColor => _colorPaletteService.Colors.ButtonOutlinedDarkHighlight;

        /// <summary>
        /// Gets the button outlined dark background pressed_ color.
        /// </summary>
        /// <value>The button outlined dark background pressed_ color.</value>
        public static Color ButtonOutlinedDarkBackgroundPressedColor => _colorPaletteService.Colors.ButtonOutlinedDarkBackgroundPressed;

        /// <summary>
        /// Gets the button outlined dark foreground disabled_ color.
        /// </summary>
        /// <value>The button outlined dark foreground disabled_ color.</value>
        public static Color ButtonOutlinedDarkForegroundDisabledColor => _colorPaletteService.Colors.ButtonOutlinedDarkForegroundDisabled;

        /// <summary>
        /// Gets the button outlined dark foreground_ color.
        /// </summary>
        /// <value>The button outlined dark foreground_ color.</value>
        public static Color ButtonOutlinedDarkForegroundColor => _colorPaletteService.Colors.ButtonOutlinedDarkForeground;

        /// <summary>
        /// Gets the button outlined dark foreground pressed_ color.
        /// </summary>
        /// <value>The button outlined dark foreground pressed_ color.</value>
        public static Color ButtonOutlinedDarkForegroundPressedColor => _colorPaletteService.Colors.ButtonOutlinedDarkForegroundPressed;

        /// <summary>
        /// Gets the button outlined dark border_ color.
        /// </summary>
        /// <value>The button outlined dark border_ color.</value>
        public static Color ButtonOutlinedDarkBorderColor => _colorPaletteService.Colors.ButtonOutlinedDarkBorder;

        /// <summary>
        /// Gets the button outlined dark border pressed_ color.
        /// </summary>
        /// <value>The button outlined dark border pressed_ color.</value>
        public static Color ButtonOutlinedDarkBorderPressedColor => _colorPaletteService.Colors.ButtonOutlinedDarkBorderPressed;

        /// <summary>
        /// Gets the button outlined dark border disabled_ color.
        /// </summary>
        /// <value>The button outlined dark border disabled_ color.</value>
        public static Color ButtonOutlinedDarkBorderDisabledColor => _colorPaletteService.Colors.ButtonOutlinedDarkBorderDisabled;

        /// <summary>
        /// Gets the button outlined dark shadow_ color.
        /// </summary>
        /// <value>The button outlined dark shadow_ color.</value>
        public static Color ButtonOutlinedDarkShadowColor => _colorPaletteService.Colors.ButtonOutlinedDarkShadow;

        /// <summary>
        /// Gets the button text light high light_ color.
        /// </summary>
        /// <value>The button text light high light_ color.</value>
        public static Color ButtonTextLightHighlightColor => _colorPaletteService.Colors.ButtonTextLightHighlight;

        /// <summary>
        /// Gets the button text light background pressed_ color.
        /// </summary>
        /// <value>The button text light background pressed_ color.</value>
        public static Color ButtonTextLightBackgroundPressedColor => _colorPaletteService.Colors.ButtonTextLightBackgroundPressed;

        /// <summary>
        /// Gets the button text light foreground disabled_ color.
        /// </summary>
        /// <value>The button text light foreground disabled_ color.</value>
        public static Color ButtonTextLightForegroundDisabledColor => _colorPaletteService.Colors.ButtonTextLightForegroundDisabled;

        /// <summary>
        /// Gets the button text light foreground_ color.
        /// </summary>
        /// <value>The button text light foreground_ color.</value>
        public static Color ButtonTextLightForegroundColor => _colorPaletteService.Colors.ButtonTextLightForeground;

        /// <summary>
        /// Gets the button text light foreground pressed_ color.
        /// </summary>
        /// <value>The button text light foreground pressed_ color.</value>
        public static Color ButtonTextLightForegroundPressedColor => _colorPaletteService.Colors.ButtonTextLightForegroundPressed;

        /// <summary>
        /// Gets the button text light background_ color.
        /// </summary>
        /// <value>The button text light background_ color.</value>
        public static Color ButtonTextLightBackgroundColor => _colorPaletteService.Colors.ButtonTextLightBackground;

        /// <summary>
        /// Gets the button text light background disabled_ color.
        /// </summary>
        /// <value>The button text light background disabled_ color.</value>
        public static Color ButtonTextLightBackgroundDisabledColor => _colorPaletteService.Colors.ButtonTextLightBackgroundDisabled;

        /// <summary>
        /// Gets the button text light shadow_ color.
        /// </summary>
        /// <value>The button text light shadow_ color.</value>
        public static Color ButtonTextLightShadowColor => _colorPaletteService.Colors.ButtonTextLightShadow;

        /// <summary>
        /// Gets the button text light image_ color.
        /// </summary>
        /// <value>The button text light image_ color.</value>
        public static Color ButtonTextLightImageColor => _colorPaletteService.Colors.ButtonTextLightImage;

        /// <summary>
        /// Gets the button text light image disabled_ color.
        /// </summary>
        /// <value>The button text light image disabled_ color.</value>
        public static Color ButtonTextLightImageDisabledColor => _colorPaletteService.Colors.ButtonTextLightImageDisabled;

        /// <summary>
        /// Gets the button text light image pressed_ color.
        /// </summary>
        /// <value>The button text light image pressed_ color.</value>
        public static Color ButtonTextLightImagePressedColor => _colorPaletteService.Colors.ButtonTextLightImagePressed;

        /// <summary>
        /// Gets the button text dark high light_ color.
        /// </summary>
        /// <value>The button text dark high light_ color.</value>
        public static Color ButtonTextDarkHighlightColor => _colorPaletteService.Colors.ButtonTextDarkHighlight;

        /// <summary>
        /// Gets the button text dark background pressed_ color.
        /// </summary>
        /// <value>The button text dark background pressed_ color.</value>
        public static Color ButtonTextDarkBackgroundPressedColor => _colorPaletteService.Colors.ButtonTextDarkBackgroundPressed;

        /// <summary>
        /// Gets the button text dark foreground disabled_ color.
        /// </summary>
        /// <value>The button text dark foreground disabled_ color.</value>
        public static Color ButtonTextDarkForegroundDisabledColor => _colorPaletteService.Colors.ButtonTextDarkForegroundDisabled;

        /// <summary>
        /// Gets the button text dark foreground_ color.
        /// </summary>
        /// <value>The button text dark foreground_ color.</value>
        public static Color ButtonTextDarkForegroundColor => _colorPaletteService.Colors.ButtonTextDarkForeground;

        /// <summary>
        /// Gets the button text dark foreground pressed_ color.
        /// </summary>
        /// <value>The button text dark foreground pressed_ color.</value>
        public static Color ButtonTextDarkForegroundPressedColor => _colorPaletteService.Colors.ButtonTextDarkForegroundPressed;

        /// <summary>
        /// Gets the button text dark background_ color.
        /// </summary>
        /// <value>The button text dark background_ color.</value>
        public static Color ButtonTextDarkBackgroundColor => _colorPaletteService.Colors.ButtonTextDarkBackground;

        /// <summary>
        /// Gets the button text dark background disabled_ color.
        /// </summary>
        /// <value>The button text dark background disabled_ color.</value>
        public static Color ButtonTextDarkBackgroundDisabledColor => _colorPaletteService.Colors.ButtonTextDarkBackgroundDisabled;

        /// <summary>
        /// Gets the button text dark shadow_ color.
        /// </summary>
        /// <value>The button text dark shadow_ color.</value>
        public static Color ButtonTextDarkShadowColor => _colorPaletteService.Colors.ButtonTextDarkShadow;

        /// <summary>
        /// Gets the button text dark image_ color.
        /// </summary>
        /// <value>The button text dark image_ color.</value>
        public static Color ButtonTextDarkImageColor => _colorPaletteService.Colors.ButtonTextDarkImage;

        /// <summary>
        /// Gets the button text dark image disabled_ color.
        /// </summary>
        /// <value>The button text dark image disabled_ color.</value>
        public static Color ButtonTextDarkImageDisabledColor => _colorPaletteService.Colors.ButtonTextDarkImageDisabled;

        /// <summary>
        /// Gets the button text dark image pressed_ color.
        /// </summary>
        /// <value>The button text dark image pressed_ color.</value>
        public static Color ButtonTextDarkImagePressedColor => _colorPaletteService.Colors.ButtonTextDarkImagePressed;

        /// <summary>
        /// Gets the button link light foreground disabled_ color.
        /// </summary>
        /// <value>The button link light foreground disabled_ color.</value>
        public static Color ButtonLinkLightForegroundDisabledColor => _colorPaletteService.Colors.ButtonLinkLightForegroundDisabled;

        /// <summary>
        /// Gets the button link light foreground_ color.
        /// </summary>
        /// <value>The button link light foreground_ color.</value>
        public static Color ButtonLinkLightForegroundColor => _colorPaletteService.Colors.ButtonLinkLightForeground;

        /// <summary>
        /// Gets the button link light foreground pressed_ color.
        /// </summary>
        /// <value>The button link light foreground pressed_ color.</value>
        public static Color ButtonLinkLightForegroundPressedColor => _colorPaletteService.Colors.ButtonLinkLightForegroundPressed;

        /// <summary>
        /// Gets the button link light image_ color.
        /// </summary>
        /// <value>The button link light image_ color.</value>
        public static Color ButtonLinkLightImageColor => _colorPaletteService.Colors.ButtonLinkLightImage;

        /// <summary>
        /// Gets the button link light image disabled_ color.
        /// </summary>
        /// <value>The button link light image disabled_ color.</value>
        public static Color ButtonLinkLightImageDisabledColor => _colorPaletteService.Colors.ButtonLinkLightImageDisabled;

        /// <summary>
        /// Gets the button link light image pressed_ color.
        /// </summary>
        /// <value>The button link light image pressed_ color.</value>
        public static Color ButtonLinkLightImagePressedColor => _colorPaletteService.Colors.ButtonLinkLightImagePressed;

        /// <summary>
        /// Gets the button link dark foreground disabled_ color.
        /// </summary>
        /// <value>The button link dark foreground disabled_ color.</value>
        public static Color ButtonLinkDarkForegroundDisabledColor => _colorPaletteService.Colors.ButtonLinkDarkForegroundDisabled;

        /// <summary>
        /// Gets the button link dark foreground_ color.
        /// </summary>
        /// <value>The button link dark foreground_ color.</value>
        public static Color ButtonLinkDarkForegroundColor => _colorPaletteService.Colors.ButtonLinkDarkForeground;

        /// <summary>
        /// Gets the button link dark foreground pressed_ color.
        /// </summary>
        /// <value>The button link dark foreground pressed_ color.</value>
        public static Color ButtonLinkDarkForegroundPressedColor => _colorPaletteService.Colors.ButtonLinkDarkForegroundPressed;

        /// <summary>
        /// Gets the button link dark image_ color.
        /// </summary>
        /// <value>The button link dark image_ color.</value>
        public static Color ButtonLinkDarkImageColor => _colorPaletteService.Colors.ButtonLinkDarkImage;

        /// <summary>
        /// Gets the button link dark image disabled_ color.
        /// </summary>
        /// <value>The button link dark image disabled_ color.</value>
        public static Color ButtonLinkDarkImageDisabledColor => _colorPaletteService.Colors.ButtonLinkDarkImageDisabled;

        /// <summary>
        /// Gets the button link dark image pressed_ color.
        /// </summary>
        /// <value>The button link dark image pressed_ color.</value>
        public static Color ButtonLinkDarkImagePressedColor => _colorPaletteService.Colors.ButtonLinkDarkImagePressed;

        /// <summary>
        /// Gets the button toolbar highlight_ color.
        /// </summary>
        /// <value>The button toolbar highlight_ color.</value>
        public static Color ButtonToolbarHighlightColor => _colorPaletteService.Colors.ButtonToolbarHighlightColor;

        /// <summary>
        /// Gets the button toolbar background pressed_ color.
        /// </summary>
        /// <value>The button toolbar background pressed_ color.</value>
        public static Color ButtonToolbarBackgroundPressedColor => _colorPaletteService.Colors.ButtonToolbarBackgroundPressedColor;

        /// <summary>
        /// Gets the button toolbar foreground disabled_ color.
        /// </summary>
        /// <value>The button toolbar foreground disabled_ color.</value>
        public static Color ButtonToolbarForegroundDisabledColor => _colorPaletteService.Colors.ButtonToolbarForegroundDisabledColor;

        /// <summary>
        /// Gets the button toolbar shadow_ color.
        /// </summary>
        /// <value>The button toolbar shadow_ color.</value>
        public static Color ButtonToolbarShadowColor => _colorPaletteService.Colors.ButtonToolbarShadowColor;

        /// <summary>
        /// Gets the button toolbar foreground_ color.
        /// </summary>
        /// <value>The button toolbar foreground_ color.</value>
        public static Color ButtonToolbarForegroundColor => _colorPaletteService.Colors.ButtonToolbarForegroundColor;

        /// <summary>
        /// Gets the button toolbar foreground pressed_ color.
        /// </summary>
        /// <value>The button toolbar foreground pressed_ color.</value>
        public static Color ButtonToolbarForegroundPressedColor => _colorPaletteService.Colors.ButtonToolbarForegroundPressedColor;

        /// <summary>
        /// Gets the button toolbar background_ color.
        /// </summary>
        /// <value>The button toolbar background_ color.</value>
        public static Color ButtonToolbarBackgroundColor => _colorPaletteService.Colors.ButtonToolbarBackgroundColor;

        /// <summary>
        /// Gets the button toolbar background disabled_ color.
        /// </summary>
        /// <value>The button toolbar background disabled_ color.</value>
        public static Color ButtonToolbarBackgroundDisabledColor => _colorPaletteService.Colors.ButtonToolbarBackgroundDisabledColor;

        /// <summary>
        /// Gets the custom radio button outline_ color.
        /// </summary>
        /// <value>The custom radio button outline_ color.</value>
        public static Color CustomRadioButtonOutlineColor => _colorPaletteService.Colors.CustomRadioButtonOutline;

        /// <summary>
        /// Gets the custom radio button outline focused_ color.
        /// </summary>
        /// <value>The custom radio button outline focused_ color.</value>
        public static Color CustomRadioButtonOutlineFocusedColor => _colorPaletteService.Colors.CustomRadioButtonOutlineFocused;

        /// <summary>
        /// Gets the custom radio button outline checked_ color.
        /// </summary>
        /// <value>The custom radio button outline checked_ color.</value>
        public static Color CustomRadioButtonOutlineCheckedColor => _colorPaletteService.Colors.CustomRadioButtonOutlineChecked;

        /// <summary>
        /// Gets the custom radio button outline disabled_ color.
        /// </summary>
        /// <value>The custom radio button outline disabled_ color.</value>
        public static Color CustomRadioButtonOutlineDisabledColor => _colorPaletteService.Colors.CustomRadioButtonOutlineDisabled;

        /// <summary>
        /// Gets the custom radio button checkmark_ color.
        /// </summary>
        /// <value>The custom radio button checkmark_ color.</value>
        public static Color CustomRadioButtonCheckmarkColor => _colorPaletteService.Colors.CustomRadioButtonCheckmark;

        /// <summary>
        /// Gets the custom radio button checkmark focused_ color.
        /// </summary>
        /// <value>The custom radio button checkmark focused_ color.</value>
        public static Color CustomRadioButtonCheckmarkFocusedColor => _colorPaletteService.Colors.CustomRadioButtonCheckmarkFocused;

        /// <summary>
        /// Gets the custom radio button checkmark disabled_ color.
        /// </summary>
        /// <value>The custom radio button checkmark disabled_ color.</value>
        public static Color CustomRadioButtonCheckmarkDisabledColor => _colorPaletteService.Colors.CustomRadioButtonCheckmarkDisabled;

        /// <summary>
        /// Gets the custom radio button checked fill_ color.
        /// </summary>
        /// <value>The custom radio button checked fill_ color.</value>
        public static Color CustomRadioButtonCheckedFillColor => _colorPaletteService.Colors.CustomRadioButtonCheckedFill;

        /// <summary>
        /// Gets the custom radio button unchecked fill_ color.
        /// </summary>
        /// <value>The custom radio button unchecked fill_ color.</value>
        public static Color CustomRadioButtonUncheckedFillColor => _colorPaletteService.Colors.CustomRadioButtonUncheckedFill;

        /// <summary>
        /// Gets the custom radio button text_ color.
        /// </summary>
        /// <value>The custom radio button text_ color.</value>
        public static Color CustomRadioButtonTextColor => _colorPaletteService.Colors.CustomRadioButtonText;

        /// <summary>
        /// Gets the custom radio button text disabled_ color.
        /// </summary>
        /// <value>The custom radio button text disabled_ color.</value>
        public static Color CustomRadioButtonTextDisabledColor => _colorPaletteService.Colors.CustomRadioButtonTextDisabled;

        /// <summary>
        /// Gets the custom radio button text error_ color.
        /// </summary>
        /// <value>The custom radio button text error_ color.</value>
        public static Color CustomRadioButtonTextErrorColor => _colorPaletteService.Colors.CustomRadioButtonTextError;

        /// <summary>
        /// Gets the special radio button background_ color.
        /// </summary>
        /// <value>The special radio button background_ color.</value>
        public static Color SpecialRadioButtonBackgroundColor => _colorPaletteService.Colors.SpecialRadioButtonBackground;

        /// <summary>
        /// Gets the special radio button outline_ color.
        /// </summary>
        /// <value>The special radio button outline_ color.</value>
        public static Color SpecialRadioButtonOutlineColor => _colorPaletteService.Colors.SpecialRadioButtonOutline;

        /// <summary>
        /// Gets the special radio button outline focused_ color.
        /// </summary>
        /// <value>The special radio button outline focused_ color.</value>
        public static Color SpecialRadioButtonOutlineFocusedColor => _colorPaletteService.Colors.SpecialRadioButtonOutlineFocused;

        /// <summary>
        /// Gets the special radio button outline checked_ color.
        /// </summary>
        /// <value>The special radio button outline checked_ color.</value>
        public static Color SpecialRadioButtonOutlineCheckedColor => _colorPaletteService.Colors.SpecialRadioButtonOutlineChecked;

        /// <summary>
        /// Gets the special radio button outline disabled_ color.
        /// </summary>
        /// <value>The special radio button outline disabled_ color.</value>
        public static Color SpecialRadioButtonOutlineDisabledColor => _colorPaletteService.Colors.SpecialRadioButtonOutlineDisabled;

        /// <summary>
        /// Gets the special radio button checkmark_ color.
        /// </summary>
        /// <value>The special radio button checkmark_ color.</value>
        public static Color SpecialRadioButtonCheckmarkColor => _colorPaletteService.Colors.SpecialRadioButtonCheckmark;

        /// <summary>
        /// Gets the special radio button checkmark focused_ color.
        /// </summary>
        /// <value>The special radio button checkmark focused_ color.</value>
        public static Color SpecialRadioButtonCheckmarkFocusedColor => _colorPaletteService.Colors.SpecialRadioButtonCheckmarkFocused;

        /// <summary>
        /// Gets the special radio button checkmark disabled_ color.
        /// </summary>
        /// <value>The special radio button checkmark disabled_ color.</value>
        public static Color SpecialRadioButtonCheckmarkDisabledColor => _colorPaletteService.Colors.SpecialRadioButtonCheckmarkDisabled;

        /// <summary>
        /// Gets the special radio button checked fill_ color.
        /// </summary>
        /// <value>The special radio button checked fill_ color.</value>
        public static Color SpecialRadioButtonCheckedFillColor => _colorPaletteService.Colors.SpecialRadioButtonCheckedFill;

        /// <summary>
        ///Gets the special radio button checked disabled fill_ color.
        /// </summary>
        /// <value>The special radio button checked fill_ color.</value>
        public static Color SpecialRadioButtonCheckedDisabledFillColor => _colorPaletteService.Colors.SpecialRadioButtonCheckedFill;

        /// <summary>
        /// Gets the special radio button unchecked fill_ color.
        /// </summary>
        /// <value>The special radio button unchecked fill_ color.</value>
        public static Color SpecialRadioButtonUncheckedFillColor => _colorPaletteService.Colors.SpecialRadioButtonUncheckedFill;

        /// <summary>
        /// Gets the special radio button unchecked disabled fill_ color.
        /// </summary>
        /// <value>The special radio button unchecked fill_ color.</value>
        public static Color SpecialRadioButtonUncheckedDisabledFillColor => _colorPaletteService.Colors.SpecialRadioButtonUncheckedFill;

        /// <summary>
        /// Gets the special radio button text_ color.
        /// </summary>
        /// <value>The special radio button text_ color.</value>
        public static Color SpecialRadioButtonTextColor => _colorPaletteService.Colors.SpecialRadioButtonText;

        /// <summary>
        /// Gets the special radio button text disabled_ color.
        /// </summary>
        /// <value>The special radio button text disabled_ color.</value>
        public static Color SpecialRadioButtonTextDisabledColor => _colorPaletteService.Colors.SpecialRadioButtonTextDisabled;

        /// <summary>
        /// Gets the special radio button text error_ color.
        /// </summary>
        /// <value>The special radio button text error_ color.</value>
        public static Color SpecialRadioButtonTextErrorColor => _colorPaletteService.Colors.SpecialRadioButtonTextError;

        /// <summary>
        /// Gets the slider background_ color.
        /// </summary>
        /// <value>The slider background_ color.</value>
        public static Color SliderBackgroundColor => _colorPaletteService.Colors.SliderBackground;

        /// <summary>
        /// Gets the slider_ color.
        /// </summary>
        /// <value>The slider_ color.</value>
        public static Color SliderColor => _colorPaletteService.Colors.Slider;

        /// <summary>
        /// Gets the slider disabled_ color.
        /// </summary>
        /// <value>The slider disabled_ color.</value>
        public static Color SliderDisabledColor => _colorPaletteService.Colors.SliderDisabled;

        /// <summary>
        /// Gets the slider selected_ color.
        /// </summary>
        /// <value>The slider selected_ color.</value>
        public static Color SliderSelectedColor => _colorPaletteService.Colors.SliderSelected;

        /// <summary>
        /// Gets the thumb default_ color.
        /// </summary>
        /// <value>The thumb default_ color.</value>
        public static Color ThumbDefaultColor => _colorPaletteService.Colors.ThumbDefault;

        /// <summary>
        /// Gets the thumb selected_ color.
        /// </summary>
        /// <value>The thumb selected_ color.</value>
        public static Color ThumbSelectedColor => _colorPaletteService.Colors.ThumbSelected;

        /// <summary>
        /// Gets the thumb disabled_ color.
        /// </summary>
        /// <value>The thumb disabled_ color.</value>
        public static Color ThumbDisabledColor => _colorPaletteService.Colors.ThumbDisabled;

        /// <summary>
        /// Gets the slider track background_ color.
        /// </summary>
        /// <value>The slider track background_ color.</value>
        public static Color SliderTrackBackgroundColor => _colorPaletteService.Colors.SliderTrackBackground;

        /// <summary>
        /// Gets the slider background disabled_ color.
        /// </summary>
        /// <value>The slider background disabled_ color.</value>
        public static Color SliderBackGroundDisabledColor => _colorPaletteService.Colors.SliderBackgroundDisabled;

        /// <summary>
        /// Gets the progress bar progress_ color.
        /// </summary>
        /// <value>The progress bar progress_ color.</value>
        public static Color ProgressBarProgressColor => _colorPaletteService.Colors.ProgressBarProgress;

        /// <summary>
        /// Gets the progress bar progress disabled_ color.
        /// </summary>
        /// <value>The progress bar progress disabled_ color.</value>
        public static Color ProgressBarProgressDisabledColor => _colorPaletteService.Colors.ProgressBarProgressDisabled;

        /// <summary>
        /// Gets the progress bar secondary progress_ color.
        /// </summary>
        /// <value>The progress bar secondary progress_ color.</value>
        public static Color ProgressBarSecondaryProgressColor => _colorPaletteService.Colors.ProgressBarSecondaryProgress;

        /// <summary>
        /// Gets the progress bar secondary progress disabled_ color.
        /// </summary>
        /// <value>The progress bar secondary progress disabled_ color.</value>
        public static Color ProgressBarSecondaryProgressDisabledColor => _colorPaletteService.Colors.ProgressBarSecondaryProgressDisabled;

        /// <summary>
        /// Gets the check box button normal_ color.
        /// </summary>
        /// <value>The check box button normal_ color.</value>
        public static Color CheckBoxButtonNormalColor => _colorPaletteService.Colors.CheckBoxButtonNormal;

        /// <summary>
        /// Gets the check box button error_ color.
        /// </summary>
        /// <value>The check box button error_ color.</value>
        public static Color CheckBoxButtonErrorColor => _colorPaletteService.Colors.CheckBoxButtonError;

        /// <summary>
        /// Gets the check box button disabled_ color.
        /// </summary>
        /// <value>The check box button disabled_ color.</value>
        public static Color CheckBoxButtonDisabledColor => _colorPaletteService.Colors.CheckBoxButtonDisabled;

        /// <summary>
        /// Gets the check box button pressed_ color.
        /// </summary>
        /// <value>The check box button pressed_ color.</value>
        public static Color CheckBoxButtonPressedColor => _colorPaletteService.Colors.CheckBoxButtonPressed;

        /// <summary>
        /// Gets the check box button focused_ color.
        /// </summary>
        /// <value>The check box button focused_ color.</value>
        public static Color CheckBoxButtonFocusedColor => _colorPaletteService.Colors.CheckBoxButtonFocused;

        /// <summary>
        /// Gets the check box button hovered_ color.
        /// </summary>
        /// <value>The check box button hovered_ color.</value>
        public static Color CheckBoxButtonHoveredColor => _colorPaletteService.Colors.CheckBoxButtonHovered;

        /// <summary>
        /// Gets the check box button checked_ color.
        /// </summary>
        /// <value>The check box button checked_ color.</value>
        public static Color CheckBoxButtonCheckedColor => _colorPaletteService.Colors.CheckBoxButtonChecked;

        /// <summary>
        /// Gets the check box button checked disabled_ color.
        /// </summary>
        /// <value>The check box button checked disabled_ color.</value>
        public static Color CheckBoxButtonCheckedDisabledColor => _colorPaletteService.Colors.CheckBoxButtonCheckedDisabled;

        /// <summary>
        /// Gets the search bar icon_ color.
        /// </summary>
        /// <value>The search bar icon_ color.</value>
        public static Color SearchBarIconColor => _colorPaletteService.Colors.SearchBarIcon;

        /// <summary>
        /// Gets the search bar icon disabled_ color.
        /// </summary>
        /// <value>The search bar icon disabled_ color.</value>
        public static Color SearchBarIconDisabledColor => _colorPaletteService.Colors.SearchBarIconDisabled;

        /// <summary>
        /// Gets the close icon_ color.
        /// </summary>
        /// <value>The close icon_ color.</value>
        public static Color CloseIconColor => _colorPaletteService.Colors.CloseIcon;

        /// <summary>
        /// Gets the close icon disabled_ color.
        /// </summary>
        /// <value>The close icon disabled_ color.</value>
        public static Color CloseIconDisabledColor => _colorPaletteService.Colors.CloseIconDisabled;

        /// <summary>
        /// Gets the search bar background_ color.
        /// </summary>
        /// <value>The search bar background_ color.</value>
        public static Color SearchBarBackgroundColor => _colorPaletteService.Colors.SearchBarBackground;

        /// <summary>
        /// Gets the search bar background disabled_ color.
        /// </summary>
        /// <value>The search bar background disabled_ color.</value>
        public static Color SearchBarBackgroundDisabledColor => _colorPaletteService.Colors.SearchBarBackgroundDisabled;

        /// <summary>
        /// Gets the search bar background focused_ color.
        /// </summary>
        /// <value>The search bar background focused_ color.</value>
        public static Color SearchBarBackgroundFocusedColor => _colorPaletteService.Colors.SearchBarBackgroundFocused;

        /// <summary>
        /// Gets the search bar border_ color.
        /// </summary>
        /// <value>The search bar border_ color.</value>
        public static Color SearchBarBorderColor => _colorPaletteService.Colors.SearchBarBorder;

        /// <summary>
        /// Gets the search bar border disabled_ color.
        /// </summary>
        /// <value>The search bar border disabled_ color.</value>
        public static Color SearchBarBorderDisabledColor => _colorPaletteService.Colors.SearchBarBorderDisabled;

        /// <summary>
        /// Gets the search bar border focused_ color.
        /// </summary>
        /// <value>The search bar border focused_ color.</value>
        public static Color SearchBarBorderFocusedColor => _colorPaletteService.Colors.SearchBarBorderFocused;

        /// <summary>
        /// Gets the search bar text_ color.
        /// </summary>
        /// <value>The search bar text_ color.</value>
        public static Color SearchBarTextColor => _colorPaletteService.Colors.SearchBarText;

        /// <summary>
        /// Gets the search bar text disabled_ color.
        /// </summary>
        /// <value>The search bar text disabled_ color.</value>
        public static Color SearchBarTextDisabledColor => _colorPaletteService.Colors.SearchBarTextDisabled;

        /// <summary>
        /// Gets the search bar text hint_ color.
        /// </summary>
        /// <value>The search bar text hint_ color.</value>
        public static Color SearchBarTextHintColor => _colorPaletteService.Colors.SearchBarTextHint;

        /// <summary>
        /// Gets the search bar text hint disabled_ color.
        /// </summary>
        /// <value>The search bar text hint disabled_ color.</value>
        public static Color SearchBarTextHintDisabledColor => _colorPaletteService.Colors.SearchBarTextHintDisabled;

        /// <summary>
        /// Gets the search bar header background_ color.
        /// </summary>
        /// <value>The search bar header background_ color.</value>
        public static Color SearchBarHeaderBackgroundColor => _colorPaletteService.Colors.SearchBarHeaderBackgroundColor;

        /// <summary>
        /// Gets the search bar header text color.
        /// </summary>
        /// <value>The search bar header text color.</value>
        public static Color SearchBarHeaderTextColor => _colorPaletteService.Colors.SearchBarHeaderTextColor;

        /// <summary>
        /// Gets the switch background_ color.
        /// </summary>
        /// <value>The switch background_ color.</value>
        public static Color SwitchBackgroundColor => _colorPaletteService.Colors.SwitchBackground;

        /// <summary>
        /// Gets the switch thumb default android_ color.
        /// </summary>
        /// <value>The switch thumb default android_ color.</value>
        public static Color SwitchThumbDefaultAndroidColor => _colorPaletteService.Colors.SwitchThumbDefaultAndroid;

        /// <summary>
        /// Gets the switch thumb default i os_ color.
        /// </summary>
        /// <value>The switch thumb default i os_ color.</value>
        public static Color SwitchThumbDefaultiOSColor => _colorPaletteService.Colors.SwitchThumbDefaultiOS;

        /// <summary>
        /// Gets the switch thumb checked color i os.
        /// </summary>
        /// <value>The switch thumb checked color i os.</value>
        public static Color SwitchThumbCheckedColoriOS => _colorPaletteService.Colors.SwitchThumbCheckediOS;

        /// <summary>
        /// Gets the switch thumb checked color android.
        /// </summary>
        /// <value>The switch thumb checked color android.</value>
        public static Color SwitchThumbCheckedColorAndroid => _colorPaletteService.Colors.SwitchThumbCheckedAndroid;

        /// <summary>
        /// Gets the switch thumb disabled_ color.
        /// </summary>
        /// <value>The switch thumb disabled_ color.</value>
        public static Color SwitchThumbDisabledColor => _colorPaletteService.Colors.SwitchThumbDisabled;

        /// <summary>
        /// Gets the switch thumb checked disabled color i os.
        /// </summary>
        /// <value>The switch thumb checked disabled color i os.</value>
        public static Color SwitchThumbCheckedDisabledColoriOS => _colorPaletteService.Colors.SwitchThumbCheckedDisablediOS;

        /// <summary>
        /// Gets the switch thumb checked disabled color android.
        /// </summary>
        /// <value>The switch thumb checked disabled color android.</value>
        public static Color SwitchThumbCheckedDisabledColorAndroid => _colorPaletteService.Colors.SwitchThumbCheckedDisabledAndroid;

        /// <summary>
        /// Gets the track_ color.
        /// </summary>
        /// <value>The track_ color.</value>
        public static Color TrackColor => _colorPaletteService.Colors.Track;

        /// <summary>
        /// Gets the track checked_ color.
        /// </summary>
        /// <value>The track checked_ color.</value>
        public static Color TrackCheckedColor => _colorPaletteService.Colors.TrackChecked;

        /// <summary>
        /// Gets the track disabled_ color.
        /// </summary>
        /// <value>The track disabled_ color.</value>
        public static Color TrackDisabledColor => _colorPaletteService.Colors.TrackDisabled;

        /// <summary>
        /// Gets the track checked disabled_ color.
        /// </summary>
        /// <value>The track checked disabled_ color.</value>
        public static Color TrackCheckedDisabledColor => _colorPaletteService.Colors.TrackCheckedDisabled;

        /// <summary>
        /// Gets the switch on_ color.
        /// </summary>
        /// <value>The switch on_ color.</value>
        public static Color SwitchOnColor => _colorPaletteService.Colors.SwitchOnColor;

        /// <summary>
        /// Gets the flat activity indicator cursor_ color. 
        /// </summary>
        /// <value>The flat activity indicator cursor_ color.</value>
        public static Color FlatActivityIndicatorCursorColor => _colorPaletteService.Colors.FlatActivityIndicatorCursor;

        /// <summary>
        /// Gets the flat activity indicator track_ color.
        /// </summary>
        /// <value>The flat activity indicator track_ color.</value>
        public static Color FlatActivityIndicatorTrackColor => _colorPaletteService.Colors.FlatActivityIndicatorTrack;

        /// <summary>
        /// Gets the coupon border_ color.
        /// </summary>
        /// <value>The coupon border_ color.</value>
        public static Color CouponBorderColor => _colorPaletteService.Colors.CouponLightPurpleBorderColor;

        /// <summary>
        /// The property name says text color, but it reads the palette's CouponBlackTextColor
        /// entry.
        /// </summary>
        public static Color CouponTextColor => _colorPaletteService.Colors.CouponBlackTextColor;

        /// <summary>
        /// Gets the product tile favourite check_ color. This displays in Shopping Results_ Offers_ Product Finder.
        /// </summary>
        /// <value>The product tile favourite check_ color.</value>
        public static Color ProductTileFavouriteCheckColor => _colorPaletteService.Colors.Red;

        #endregion COLOR

        // Tersiary
        #region COLOR OFFERVIEW
        public static Color HeaderAislesBackgroundColor => _colorPaletteService.Colors.HeaderAislesBackground;

        /// <summary>
        /// These offers-view colors come from the palette on each access, so they follow the active
        /// banner.
        /// </summary>
        public static Color OffersViewBackgroundColor => _colorPaletteService.Colors.OffersViewBackgroundColor;

        /// <summary>
        /// Status bar color used on the offers view, separate from the app-wide StatusBarColor.
        /// </summary>
        public static Color OffersViewStatusBarColor => _colorPaletteService.Colors.OffersViewStatusBarColor;
        #endregion

        #region ProductFinderWebViewHeader Color
        /// <summary>
        /// The header, closed-store and open-store colors are all read from the palette per banner.
        /// </summary>
        public static Color ProductFinderWebViewHeaderBackgroundColor => _colorPaletteService.Colors.ProductFinderWebViewHeaderBackgroundColor;

        /// <summary>
        /// Store-closed tint, paired with the open tint on the next property.
        /// </summary>
        public static Color ProductFinderStoreCloseColor => _colorPaletteService.Colors.ProductFinderStoreCloseColor;

        public static Color ProductFinderStoreOpenColor => _colorPaletteService.Colors.ProductFinderStoreOpenColor;
        #endregion

        #region CartView Color
        /// <summary>
        /// Cart indicator colors. Background and text are paired, and badge background and badge
        /// text are paired.
        /// </summary>
        public static Color CartIndicatorBackgroundColor => _colorPaletteService.Colors.CartIndicatorBackgroundColor;
        /// <summary>
        /// Text color drawn on CartIndicatorBackgroundColor.
        /// </summary>
        public static Color CartIndicatorTextColor => _colorPaletteService.Colors.CartIndicatorTextColor;
        /// <summary>
        /// Badge color, separate from the indicator's own background.
        /// </summary>
        public static Color CartIndicatorBadgeBackgroundColor => _colorPaletteService.Colors.CartIndicatorBadgeBackgroundColor;
        /// <summary>
        /// Text color drawn on the badge background.
        /// </summary>
        public static Color CartIndicatorBadgeTextColor => _colorPaletteService.Colors.CartIndicatorBadgeTextColor;
        #endregion

        #region IncrementalInput Color
        /// <summary>
        /// Reads the palette entry spelled IncrementalInputBackgroudColor. The spelling must match
        /// that member name exactly.
        /// </summary>
        public static Color IncrementalInputBackgroundColor => _colorPaletteService.Colors.IncrementalInputBackgroudColor;
        /// <summary>
        /// Border color of the incremental input, read from the palette like its background.
        /// </summary>
        public static Color IncrementalInputBorderColor => _colorPaletteService.Colors.IncrementalInputBorderColor;
        #endregion
    }
}
