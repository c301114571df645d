/*
 * Theme choices. System comes first, so it is the zero default.
 */
namespace JalbeRa.Definitions.Enums
{
    public enum ThemeEnum
    {
        System,
        Light,
        Dark
    }
}
