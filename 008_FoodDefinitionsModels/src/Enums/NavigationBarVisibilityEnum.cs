namespace Food.Definitions.Enums;

/// <summary>
/// How the navigation bar of a page shows.
/// </summary>
public enum NavigationBarVisibilityEnum
{
    Visible,
    Hidden,
    Always,
    AboveContent,
    BelowContent,
}
