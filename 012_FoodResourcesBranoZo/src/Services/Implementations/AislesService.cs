/*
 * Maps each store aisle to a pair of an icon resource name and a tint colour for this brand. Every
 * property builds its tuple anew on each read and fetches the colour from StaticResource at that
 * moment, so a changed resource colour shows on the next read. Only three palette colours are
 * used, all reached through the private aliases.
 */
using Food.Resources.Services;

using Microsoft.Maui.Graphics;

namespace Food.Resources.BranoZo.Services.Implementations;

public class AislesService : IAislesService
{
    /// <summary>
    /// Unknown has no colour of its own. It reads the same orange resource as Aisle_Orange_Color,
    /// so HealthAndBeauty, Pharmacy, Cooked_Meals and Value show orange like MeatAndPoultry. Giving
    /// them a different colour means pointing this alias at another resource.
    /// </summary>
    private static Color Aisle_Unknown_Color    => StaticResource.Aisle_OrangeColor;
    private static Color Aisle_Green_Color      => StaticResource.Aisle_GreenColor;
    private static Color Aisle_Orange_Color     => StaticResource.Aisle_OrangeColor;
    private static Color Aisle_Blue_Color       => StaticResource.Aisle_BlueColor;

    /// <summary>
    /// The tuple is target-typed, so new(...) fills Icon with the resource name and IconColor with
    /// the colour, in that order.
    /// </summary>
    public (string Icon, Color IconColor) Icon_Aisles_MeatAndPoultry => new("icon_meat_and_poultry", Aisle_Orange_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Beverages => new("icon_beverages", Aisle_Blue_Color);
    public (string Icon, Color IconColor) Icon_Aisles_PetCare => new("icon_pet_care", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_HealthAndBeauty => new("icon_health_and_beauty", Aisle_Unknown_Color);
    public (string Icon, Color IconColor) Icon_Aisles_FruitsAndVegetables => new("icon_fruits_and_vegetables", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_FishAndSeafood => new("icon_fish_and_seafood", Aisle_Orange_Color);
    public (string Icon, Color IconColor) Icon_Aisles_DairyAndEggs => new("icon_dairy_and_eggs", Aisle_Orange_Color);
    public (string Icon, Color IconColor) Icon_Aisles_DeliAndPreparedMeals => new("icon_deli_and_prepared_meals", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Pantry => new("icon_pantry", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Frozen => new("icon_frozen", Aisle_Blue_Color);
    public (string Icon, Color IconColor) Icon_Aisles_BreadAndBakeryProducts => new("icon_bread_and_bakery_products", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Snacks => new("icon_snacks", Aisle_Blue_Color);
    public (string Icon, Color IconColor) Icon_Aisles_HouseholdAndCleaning => new("icon_household_and_cleaning", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Pharmacy => new("icon_pharmacy", Aisle_Unknown_Color);
    public (string Icon, Color IconColor) Icon_Aisles_OrganicGroceries => new("icon_organic_groceries", Aisle_Orange_Color);
    public (string Icon, Color IconColor) Icon_Aisles_BeerAndWine => new("icon_beer_and_wine", Aisle_Blue_Color);
    public (string Icon, Color IconColor) Icon_Aisles_WorldCuisine => new("icon_world_cuisine", Aisle_Blue_Color);
    /// <summary>
    /// Baby shares the health and beauty icon name and is told apart only by its blue tint, so
    /// replacing that icon image changes both aisles.
    /// </summary>
    public (string Icon, Color IconColor) Icon_Aisles_Baby => new("icon_health_and_beauty", Aisle_Blue_Color);
    public (string Icon, Color IconColor) Icon_Aisles_VeganAndVegetarianFood => new("icon_vegan_and_vegetarian_food", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Cooked_Meals => new("icon_cooked_meals", Aisle_Unknown_Color);
    /// <summary>
    /// Value and Wholesale point at the same value pack icon and differ only in colour: orange
    /// through the Unknown alias for Value, green for Wholesale.
    /// </summary>
    public (string Icon, Color IconColor) Icon_Aisles_Value => new("icon_value_pack", Aisle_Unknown_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Wholesale => new("icon_value_pack", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_Natures_Signatures => new("icon_natures_signature", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_MagazinesAndBooks => new("icon_magazines_and_books", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_LotteryTickets => new("icon_lottery_tickets", Aisle_Green_Color);
    public (string Icon, Color IconColor) Icon_Aisles_UnlimitedDelivery => new("icon_unlimited_delivery", Aisle_Green_Color);
}
