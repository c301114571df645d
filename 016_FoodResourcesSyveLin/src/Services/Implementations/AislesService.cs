/*
 * Maps each aisle category to a pair of an image name and an accent color, as required by the
 * shared IAislesService contract. The colors come from StaticResource through the static import.
 * Four private aliases send every category to one of three palette colors, and the "unknown" group
 * shares the orange. Each property builds its tuple again on every read.
 */
using Food.Resources.Services;
using Microsoft.Maui.Graphics;
using static Food.Resources.StaticResource;

namespace Food.Resources.SyveLin.Services.Implementations;

public class AislesService : IAislesService
{
    /// <summary>
    /// Aisle_Unknown_Color resolves to the same orange as Aisle_Orange_Color. Changing this one
    /// line recolors HealthAndBeauty, Pharmacy, Cooked_Meals and Value together, and leaves the
    /// other orange aisles unchanged.
    /// </summary>
    static Color Aisle_Unknown_Color => Aisle_OrangeColor;
    static Color Aisle_Green_Color => Aisle_GreenColor;
    static Color Aisle_Orange_Color => Aisle_OrangeColor;
    static Color Aisle_Blue_Color => Aisle_BlueColor;

    /// <summary>
    /// The first tuple item is passed to consumers exactly as written. Most entries carry a .jpg or
    /// .png extension, but Baby, Natures_Signatures and UnlimitedDelivery use bare names.
    /// </summary>
    public (string, Color) Icon_Aisles_MeatAndPoultry => ("img_meat_poultry.jpg", Aisle_Orange_Color);
    public (string, Color) Icon_Aisles_Beverages => ("beverages.jpg", Aisle_Blue_Color);
    public (string, Color) Icon_Aisles_PetCare => ("pet_care.jpg", Aisle_Green_Color);
    public (string, Color) Icon_Aisles_HealthAndBeauty => ("health_and_beauty.jpg", Aisle_Unknown_Color);
    public (string, Color) Icon_Aisles_FruitsAndVegetables => ("img_fruits_and_vegetables_variant1.jpg", Aisle_Green_Color);
    public (string, Color) Icon_Aisles_FishAndSeafood => ("img_fish_seafood.png", Aisle_Orange_Color);
    public (string, Color) Icon_Aisles_DairyAndEggs => ("img_dairy_products_and_eggs_variant1.png", Aisle_Orange_Color);
    public (string, Color) Icon_Aisles_DeliAndPreparedMeals => ("img_deli_prepared_meals.jpg", Aisle_Green_Color);
    public (string, Color) Icon_Aisles_Pantry => ("pantry.jpg", Aisle_Green_Color);
    public (string, Color) Icon_Aisles_Frozen => ("img_frozen.png", Aisle_Blue_Color);
    public (string, Color) Icon_Aisles_BreadAndBakeryProducts => ("bread_and_bakery.jpg", Aisle_Green_Color);
    public (string, Color) Icon_Aisles_Snacks => ("img_snacks.jpg", Aisle_Blue_Color);
    public (string, Color) Icon_Aisles_HouseholdAndCleaning => ("household_and_cleaning.jpg", Aisle_Green_Color);
    public (string, Color) Icon_Aisles_Pharmacy => ("pharmacy.jpg", Aisle_Unknown_Color);
    public (string, Color) Icon_Aisles_OrganicGroceries => ("img_organic_groceries.jpg", Aisle_Orange_Color);
    public (string, Color) Icon_Aisles_BeerAndWine => ("img_beer_wine.jpg", Aisle_Blue_Color);
    public (string, Color) Icon_Aisles_WorldCuisine => ("world_cuisine.jpg", Aisle_Blue_Color);
    public (string, Color) Icon_Aisles_Baby => ("bg_blue", Aisle_Blue_Color);
    public (string, Color) Icon_Aisles_VeganAndVegetarianFood => ("img_vegan_vegetarian_food.jpg", Aisle_Green_Color);
    public (string, Color) Icon_Aisles_Cooked_Meals => ("img_cooked_meals.jpg", Aisle_Unknown_Color);
    public (string, Color) Icon_Aisles_Value => ("img_value_pack.png", Aisle_Unknown_Color);
    public (string, Color) Icon_Aisles_Wholesale => ("aisles_wholesale_thumbnail.png", Aisle_Green_Color);
    public (string, Color) Icon_Aisles_Natures_Signatures => ("icon_natures_signature", Aisle_Blue_Color);
    public (string, Color) Icon_Aisles_MagazinesAndBooks => ("icon_magazines_and_books.jpg", Aisle_Green_Color);
    public (string, Color) Icon_Aisles_LotteryTickets => ("icon_lottery_tickets.jpg", Aisle_Green_Color);
    public (string, Color) Icon_Aisles_UnlimitedDelivery => ("icon_unlimited_delivery", Aisle_Green_Color);
}
