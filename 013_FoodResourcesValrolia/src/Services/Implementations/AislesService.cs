/*
 * Maps each store aisle category to a pair of an icon glyph string and a tint color, both taken
 * from StaticResource. Every public property is expression-bodied, so the glyph and color are read
 * from StaticResource each time a caller asks, not cached at construction. Tints come from three
 * aisle colors, green, orange and blue, through the private static aliases. Categories without a
 * dedicated glyph share one fallback pair.
 */
using Food.Resources.Services;
using Microsoft.Maui.Graphics;

namespace Food.Resources.Valrolia.Services.Implementations;

public class AislesService : IAislesService
{
    /// <summary>
    /// This is the fallback for aisles without their own artwork. It reuses the pantry glyph but
    /// pairs it with orange, so these tiles differ from Icon_Aisles_Pantry, which is blue.
    /// </summary>
    static string Aisle_Unknown_Glyph => StaticResource.Glyph_IconPantry;
    /// <summary>
    /// This points at the same resource as Aisle_Orange_Color. Each alias names StaticResource
    /// directly, so changing one does not change the other.
    /// </summary>
    static Color Aisle_Unknown_Color => StaticResource.Aisle_OrangeColor;

    /// <summary>
    /// These private aliases let a category's tint be changed here without renaming anything in
    /// StaticResource.
    /// </summary>
    static Color Aisle_Green_Color => StaticResource.Aisle_GreenColor;
    static Color Aisle_Orange_Color => StaticResource.Aisle_OrangeColor;
    static Color Aisle_Blue_Color => StaticResource.Aisle_BlueColor;

    public (string Icon, Color IconColor) Icon_Aisles_MeatAndPoultry => (StaticResource.Glyph_IconMeatAndPoultry, Aisle_Orange_Color);

    public (string Icon, Color IconColor) Icon_Aisles_Beverages => (StaticResource.Glyph_IconBeverages, Aisle_Orange_Color);

    public (string Icon, Color IconColor) Icon_Aisles_PetCare => (StaticResource.Glyph_IconPetCare, Aisle_Orange_Color);

    public (string Icon, Color IconColor) Icon_Aisles_HealthAndBeauty => (StaticResource.Glyph_IconHealthAndBeauty, Aisle_Green_Color);

    public (string Icon, Color IconColor) Icon_Aisles_FruitsAndVegetables => (StaticResource.Glyph_IconFruitsAndVegetables, Aisle_Green_Color);

    public (string Icon, Color IconColor) Icon_Aisles_FishAndSeafood => (StaticResource.Glyph_IconFishAndSeafood, Aisle_Orange_Color);

    public (string Icon, Color IconColor) Icon_Aisles_DairyAndEggs => (StaticResource.Glyph_IconDairyAndEggs, Aisle_Orange_Color);

    public (string Icon, Color IconColor) Icon_Aisles_DeliAndPreparedMeals => (StaticResource.Glyph_IconDeliAndPreparedMeals, Aisle_Green_Color);

    public (string Icon, Color IconColor) Icon_Aisles_Pantry => (StaticResource.Glyph_IconPantry, Aisle_Blue_Color);

    public (string Icon, Color IconColor) Icon_Aisles_Frozen => (StaticResource.Glyph_IconFrozen, Aisle_Blue_Color);

    public (string Icon, Color IconColor) Icon_Aisles_BreadAndBakeryProducts => (StaticResource.Glyph_IconBreadAndBakeryProducts, Aisle_Orange_Color);

    public (string Icon, Color IconColor) Icon_Aisles_Snacks => (StaticResource.Glyph_IconSnacks, Aisle_Blue_Color);

    public (string Icon, Color IconColor) Icon_Aisles_HouseholdAndCleaning => (StaticResource.Glyph_IconHouseholdAndCleaning, Aisle_Blue_Color);

    public (string Icon, Color IconColor) Icon_Aisles_Pharmacy => (StaticResource.Glyph_IconPharmacy, Aisle_Orange_Color);

    public (string Icon, Color IconColor) Icon_Aisles_OrganicGroceries => (StaticResource.Glyph_IconOrganicGroceries, Aisle_Green_Color);

    public (string Icon, Color IconColor) Icon_Aisles_BeerAndWine => (StaticResource.Glyph_IconBeerAndWine, Aisle_Blue_Color);

    public (string Icon, Color IconColor) Icon_Aisles_WorldCuisine => (StaticResource.Glyph_IconWorldCuisine, Aisle_Blue_Color);

    public (string Icon, Color IconColor) Icon_Aisles_Baby => (StaticResource.Glyph_IconBaby, Aisle_Orange_Color);

    public (string Icon, Color IconColor) Icon_Aisles_VeganAndVegetarianFood => (StaticResource.Glyph_IconVeganAndVegetarianFood, Aisle_Green_Color);

    /// <summary>
    /// These four categories have no dedicated glyph, and all of them return the fallback pair: the
    /// pantry glyph in orange.
    /// </summary>
    public (string Icon, Color IconColor) Icon_Aisles_Cooked_Meals => (Aisle_Unknown_Glyph, Aisle_Unknown_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Value => (Aisle_Unknown_Glyph, Aisle_Unknown_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Wholesale => (Aisle_Unknown_Glyph, Aisle_Unknown_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Natures_Signatures => (Aisle_Unknown_Glyph, Aisle_Unknown_Color);

    /// <summary>
    /// Magazines, lottery and delivery use green, the same tint as the health, produce and organic
    /// categories.
    /// </summary>
    public (string Icon, Color IconColor) Icon_Aisles_MagazinesAndBooks => (StaticResource.Glyph_IconMagazinesAndBooks, Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_LotteryTickets => (StaticResource.Glyph_IconLotteryTickets, Aisle_Green_Color);

    public (string Icon, Color IconColor) Icon_Aisles_UnlimitedDelivery => (StaticResource.Glyph_IconUnlimitedDelivery, Aisle_Green_Color);
}
