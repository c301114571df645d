/*
 * Builds a resource key from an enum member's name and looks it up in GenericTextResource; for
 * example, Monday with inline true gives "DayOfWeek_Monday_inline".
 */
using Food.Definitions.Enums;

namespace Food.Resources.Helpers;
public static class TextResourceHelpers
{
    public static string DayOfWeek(System.DayOfWeek value, bool inline = false) => GenericTextResource.ResourceManager.GetString($"DayOfWeek_{Enum.GetName(typeof(System.DayOfWeek), value)}{(inline ? "_inline" : "")}");
    public static string Province(ProvinceEnum value) => GenericTextResource.ResourceManager.GetString($"Province_{Enum.GetName(typeof(ProvinceEnum), value)}");
}
