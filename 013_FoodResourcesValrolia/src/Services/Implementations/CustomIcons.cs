/*
 * Maps each named icon and product tag to a one-character string whose code point lies in
 * Unicode's Private Use Area. Such a string draws the intended picture only in the icon font that
 * FontService registers as FontValrolia and exposes as FontCustomIcons. A control showing one of
 * these strings needs that font family, or it will not show the intended picture. The 162
 * properties use each code point from U+E900 through U+E9A1 exactly once: icons take E900–E959
 * plus E9A0 and E9A1, and tags take E95A–E99F. Every value is fixed by an initializer, and the
 * class holds no other state.
 */
using Food.Resources.Fonts;

namespace Food.Resources.Valrolia.Services.Implementations
{
    /// <summary>
    /// Implements ICustomIcons with get-only auto-properties, so each value is set once when an
    /// instance is built and can't be reassigned. Every instance returns the same code points.
    /// Changing a value remaps the property to another glyph in the font, and nothing at compile
    /// time checks that the font has a glyph there.
    /// </summary>
    public class CustomIcons : ICustomIcons
    {
        public string Glyph_Icon24Hours { get; } = "\uE900";
        public string Glyph_IconAccount { get; } = "\uE901";
        public string Glyph_IconAisles { get; } = "\uE902";
        public string Glyph_IconAppStoreIos { get; } = "\uE903";
        public string Glyph_IconArrowBottom { get; } = "\uE904";
        public string Glyph_IconArrowLeft { get; } = "\uE905";
        public string Glyph_IconArrowRight { get; } = "\uE906";
        public string Glyph_IconArrowTop { get; } = "\uE907";
        public string Glyph_IconBaby { get; } = "\uE908";
        public string Glyph_IconBag { get; } = "\uE909";
        public string Glyph_IconBarcode { get; } = "\uE90A";
        /// <summary>
        /// Category glyphs such as BeerAndWine, Beverages and BreadAndBakeryProducts share their
        /// names with the category backgrounds in ImageBackgroundService. Here they are interleaved
        /// alphabetically with interface icons, so the category code points are not contiguous.
        /// </summary>
        public string Glyph_IconBeerAndWine { get; } = "\uE90B";
        public string Glyph_IconBeverages { get; } = "\uE90C";
        public string Glyph_IconBreadAndBakeryProducts { get; } = "\uE90D";
        public string Glyph_IconCamera { get; } = "\uE90E";
        public string Glyph_IconCard { get; } = "\uE90F";
        public string Glyph_IconCardLogo { get; } = "\uE910";
        public string Glyph_IconCart { get; } = "\uE911";
        public string Glyph_IconCartCheck { get; } = "\uE912";
        public string Glyph_IconCartPlus { get; } = "\uE913";
        public string Glyph_IconCheck { get; } = "\uE914";
        public string Glyph_IconCheckLong { get; } = "\uE915";
        public string Glyph_IconClose { get; } = "\uE916";
        public string Glyph_IconCookedMeals { get; } = "\uE917";
        public string Glyph_IconCookingTime { get; } = "\uE918";
        public string Glyph_IconCouponAdd { get; } = "\uE919";
        public string Glyph_IconCouponRemove { get; } = "\uE91A";
        public string Glyph_IconDairyAndEggs { get; } = "\uE91B";
        public string Glyph_IconDelete { get; } = "\uE91C";
        public string Glyph_IconDeliAndPreparedMeals { get; } = "\uE91D";
        public string Glyph_IconEarth { get; } = "\uE91E";
        public string Glyph_IconError { get; } = "\uE91F";
        public string Glyph_IcojalbeRa { get; } = "\uE920";
        public string Glyph_IconExport { get; } = "\uE921";
        public string Glyph_IconFacebook { get; } = "\uE922";
        public string Glyph_IconFaq { get; } = "\uE923";
        /// <summary>
        /// Favorite, FavoriteCheck and FavoriteRed are three distinct glyphs at consecutive code
        /// points 0xE924–0xE926, so each state is a separate character chosen by property, not a
        /// variation of one glyph.
        /// </summary>
        public string Glyph_IconFavorite { get; } = "\uE924";
        public string Glyph_IconFavoriteCheck { get; } = "\uE925";
        public string Glyph_IconFavoriteRed { get; } = "\uE926";
        public string Glyph_IconFilters { get; } = "\uE927";
        public string Glyph_IconFishAndSeafood { get; } = "\uE928";
        public string Glyph_IconFlyer { get; } = "\uE929";
        public string Glyph_IconFrozen { get; } = "\uE92A";
        public string Glyph_IconFruitsAndVegetables { get; } = "\uE92B";
        public string Glyph_IconGeoloc { get; } = "\uE92C";
        public string Glyph_IconGooglePlay { get; } = "\uE92D";
        public string Glyph_IconHandicap { get; } = "\uE92E";
        public string Glyph_IconHealthAndBeauty { get; } = "\uE92F";
        public string Glyph_IconHelpCenter { get; } = "\uE930";
        public string Glyph_IconHiring { get; } = "\uE931";
        public string Glyph_IconHome { get; } = "\uE932";
        public string Glyph_IconHouseholdAndCleaning { get; } = "\uE933";
        /// <summary>
        /// IconInfo breaks code-point order: it holds 0xE9A1, the highest value in the class, while
        /// its neighbours are 0xE933 and 0xE934. Source order therefore doesn't show which code
        /// points are free; the first one above all values used here is 0xE9A2.
        /// </summary>
        public string Glyph_IconInfo { get; } = "\uE9A1";
        public string Glyph_IconInstagram { get; } = "\uE934";
        public string Glyph_IconItinerary { get; } = "\uE935";
        public string Glyph_IconLongArrowLeft { get; } = "\uE936";
        public string Glyph_IconLongArrowRight { get; } = "\uE937";
        public string Glyph_IconLotteryTickets { get; } = "\uE938";
        public string Glyph_IconLovedProducts { get; } = "\uE939";
        public string Glyph_IconMagazinesAndBooks { get; } = "\uE93A";
        public string Glyph_IconMeatAndPoultry { get; } = "\uE93B";
        public string Glyph_IconMenu { get; } = "\uE93C";
        public string Glyph_IconMinus { get; } = "\uE93D";
        public string Glyph_IconMyFavoriteStore { get; } = "\uE93E";
        public string Glyph_IconNaturesSignature { get; } = "\uE93F";
        public string Glyph_IconNotificationDelivery { get; } = "\uE940";
        public string Glyph_IconNotificationGrocery { get; } = "\uE941";
        public string Glyph_IconOffers { get; } = "\uE942";
        public string Glyph_IconOrganicGroceries { get; } = "\uE943";
        public string Glyph_IconPantry { get; } = "\uE944";
        public string Glyph_IconParking { get; } = "\uE945";
        public string Glyph_IconPetCare { get; } = "\uE946";
        public string Glyph_IconPharmacy { get; } = "\uE947";
        public string Glyph_IconPhone { get; } = "\uE948";
        public string Glyph_IconPhoneCode { get; } = "\uE949";
        public string Glyph_IconPin { get; } = "\uE94A";
        public string Glyph_IconPlus { get; } = "\uE94B";
        public string Glyph_IconQuickShop { get; } = "\uE94C";
        public string Glyph_IconRecent { get; } = "\uE94D";
        public string Glyph_IconHelpCenterOutline { get; } = "\uE94E";
        public string Glyph_IconSearch { get; } = "\uE94F";
        public string Glyph_IconServings { get; } = "\uE950";
        public string Glyph_IconSettings { get; } = "\uE951";
        public string Glyph_IconShare { get; } = "\uE952";
        public string Glyph_IconSnacks { get; } = "\uE953";
        public string Glyph_IconTime { get; } = "\uE954";
        public string Glyph_IconUnlimitedDelivery { get; } = "\uE955";
        public string Glyph_IconValuePack { get; } = "\uE956";
        public string Glyph_IconVeganAndVegetarianFood { get; } = "\uE957";
        public string Glyph_IconWorldCuisine { get; } = "\uE958";
        public string Glyph_IconYoutube { get; } = "\uE959";
        /// <summary>
        /// Tag glyphs start here and run contiguously from 0xE95A to 0xE99F, alphabetical by
        /// property name. That is 70 values: 0xE99F − 0xE95A + 1 = 0x46 = 70. Each code point is
        /// written out rather than computed, so inserting a property shifts no other value.
        /// </summary>
        public string Glyph_TagAncientGrains { get; } = "\uE95A";
        public string Glyph_TagBaseDePlante { get; } = "\uE95B";
        public string Glyph_TagBrownRiceSyrup { get; } = "\uE95C";
        public string Glyph_TagCaffeineFree { get; } = "\uE95D";
        public string Glyph_TagCoconutSugar { get; } = "\uE95E";
        public string Glyph_TagErable { get; } = "\uE95F";
        public string Glyph_TagExcellentSourceOfCalcium { get; } = "\uE960";
        public string Glyph_TagExcellentSourceOfIron { get; } = "\uE961";
        public string Glyph_TagFaibleFodmap { get; } = "\uE962";
        public string Glyph_TagFaibleTeneurEnCholesterol { get; } = "\uE963";
        public string Glyph_TagFairtrade { get; } = "\uE964";
        public string Glyph_TagFatFree { get; } = "\uE965";
        public string Glyph_TagFoodSourceOfIron { get; } = "\uE966";
        public string Glyph_TagFruitDuMoine { get; } = "\uE967";
        public string Glyph_TagGlutenFree { get; } = "\uE968";
        public string Glyph_TagGoodSourceOfCalcium { get; } = "\uE969";
        public string Glyph_TagGoodSourceOfVitaminC { get; } = "\uE96A";
        public string Glyph_TagHalal { get; } = "\uE96B";
        public string Glyph_TagHighSourceOfFibre { get; } = "\uE96C";
        public string Glyph_TagHoney { get; } = "\uE96D";
        public string Glyph_TagKasher { get; } = "\uE96E";
        public string Glyph_TagKeto { get; } = "\uE96F";
        public string Glyph_TagLactoseFree { get; } = "\uE970";
        public string Glyph_TagLowFodmap { get; } = "\uE971";
        public string Glyph_TagLowInCholesterol { get; } = "\uE972";
        public string Glyph_TagMaple { get; } = "\uE973";
        public string Glyph_TagMonkFruit { get; } = "\uE974";
        /// <summary>
        /// Spelling pairs such as Natural and Naturel, Protein and Proteine, or Vegetarian and
        /// Vegetarien each get their own code point. The font therefore carries a separate glyph
        /// for each, and callers must pick the property for the label they want.
        /// </summary>
        public string Glyph_TagNatural { get; } = "\uE975";
        public string Glyph_TagNaturel { get; } = "\uE976";
        public string Glyph_TagNectarAgave { get; } = "\uE977";
        public string Glyph_TagNoArtificialColours { get; } = "\uE978";
        public string Glyph_TagNoArtificialFlavours { get; } = "\uE979";
        public string Glyph_TagNoArtificialNitrates { get; } = "\uE97A";
        public string Glyph_TagNonGmo { get; } = "\uE97B";
        public string Glyph_TagNonSucre { get; } = "\uE97C";
        public string Glyph_TagNoPalmOil { get; } = "\uE97D";
        public string Glyph_TagNoPreservatives { get; } = "\uE97E";
        public string Glyph_TagNoSugarAdded { get; } = "\uE97F";
        public string Glyph_TagNoTartrazine { get; } = "\uE980";
        public string Glyph_TagOrganic { get; } = "\uE981";
        public string Glyph_TagPaleo { get; } = "\uE982";
        public string Glyph_TagPescatarian { get; } = "\uE983";
        public string Glyph_TagPescetarien { get; } = "\uE984";
        public string Glyph_TagPlantBased { get; } = "\uE985";
        public string Glyph_TagProtein { get; } = "\uE986";
        public string Glyph_TagProteine { get; } = "\uE987";
        public string Glyph_TagSansAgentsDeConservation { get; } = "\uE988";
        public string Glyph_TagSansCafeine { get; } = "\uE989";
        public string Glyph_TagSansColorantsArtificiels { get; } = "\uE98A";
        public string Glyph_TagSansGras { get; } = "\uE98B";
        public string Glyph_TagSansHuileDePalme { get; } = "\uE98C";
        public string Glyph_TagSansNitriteArtificiels { get; } = "\uE98D";
        public string Glyph_TagSansOgm { get; } = "\uE98E";
        public string Glyph_TagSansSaveursArtificielles { get; } = "\uE98F";
        public string Glyph_TagSansSucreAjoute { get; } = "\uE990";
        public string Glyph_TagSodiumFree { get; } = "\uE991";
        public string Glyph_TagSourceDeFer { get; } = "\uE992";
        public string Glyph_TagSourceEleveeDeFer { get; } = "\uE993";
        public string Glyph_TagSourceOfCalcium { get; } = "\uE994";
        public string Glyph_TagSourceOfFibre { get; } = "\uE995";
        public string Glyph_TagSourceOfIron { get; } = "\uE996";
        public string Glyph_TagSourceOfVitaminC { get; } = "\uE997";
        public string Glyph_TagSourceTresEleveeDeFer { get; } = "\uE998";
        public string Glyph_TagUnsweetened { get; } = "\uE999";
        public string Glyph_TagVegan { get; } = "\uE99A";
        public string Glyph_TagVegetarian { get; } = "\uE99B";
        public string Glyph_TagVegetarien { get; } = "\uE99C";
        public string Glyph_TagVeryHighSourceOfFibre { get; } = "\uE99D";
        public string Glyph_TagVeryHighSourceOfVitaminC { get; } = "\uE99E";
        public string Glyph_TagWholeGrains { get; } = "\uE99F";
        /// <summary>
        /// IconFingerprint takes 0xE9A0 and sits last, after the tag range, even though it is an
        /// icon. Together with IconInfo it fills the two slots above the tags.
        /// </summary>
        public string Glyph_IconFingerprint { get; } = "\uE9A0";
    }
}
