/*
 * Declares one read-only entry per store aisle. Each entry is a named tuple pairing an icon source
 * string with a MAUI Color, so a single property carries both values a view needs. ColorValue is a
 * using alias scoped to this file, so an implementing file must write the tuple type out or
 * declare the same alias. Implementations supply every pair; nothing here is computed.
 */
using System.Diagnostics.CodeAnalysis;
using ColorValue = (string Icon, Microsoft.Maui.Graphics.Color IconColor);

namespace Food.Resources.Services;
[SuppressMessage("Maintainability", "CA1515:Consider making public types internal", Justification = "Binding would not work using MarkupExtension")]
public interface IAislesService
{
    /// <summary>
    /// The Icon item is an image source string and IconColor is a MAUI colour; bindings can reach
    /// either item through the tuple.
    /// </summary>
    ColorValue Icon_Aisles_MeatAndPoultry { get; }
    ColorValue Icon_Aisles_Beverages { get; }
    ColorValue Icon_Aisles_PetCare { get; }
    ColorValue Icon_Aisles_HealthAndBeauty { get; }
    ColorValue Icon_Aisles_FruitsAndVegetables { get; }
    ColorValue Icon_Aisles_FishAndSeafood { get; }
    ColorValue Icon_Aisles_DairyAndEggs { get; }
    ColorValue Icon_Aisles_DeliAndPreparedMeals { get; }
    ColorValue Icon_Aisles_Pantry { get; }
    ColorValue Icon_Aisles_Frozen { get; }
    ColorValue Icon_Aisles_BreadAndBakeryProducts { get; }
    ColorValue Icon_Aisles_Snacks { get; }
    ColorValue Icon_Aisles_HouseholdAndCleaning { get; }
    ColorValue Icon_Aisles_Pharmacy { get; }
    ColorValue Icon_Aisles_OrganicGroceries { get; }
    ColorValue Icon_Aisles_BeerAndWine { get; }
    ColorValue Icon_Aisles_WorldCuisine { get; }
    ColorValue Icon_Aisles_Baby { get; }
    ColorValue Icon_Aisles_VeganAndVegetarianFood { get; }
    /// <summary>
    /// The final entries mix naming styles, such as Cooked_Meals and Natures_Signatures.
    /// IImageBackgroundService spells related names differently, so keep any pairing between the
    /// two explicit.
    /// </summary>
    ColorValue Icon_Aisles_Cooked_Meals { get; }
    ColorValue Icon_Aisles_Value { get; }
    ColorValue Icon_Aisles_Wholesale { get; }
    ColorValue Icon_Aisles_Natures_Signatures { get; }
    ColorValue Icon_Aisles_MagazinesAndBooks { get; }
    ColorValue Icon_Aisles_LotteryTickets { get; }
    ColorValue Icon_Aisles_UnlimitedDelivery { get; }
}
