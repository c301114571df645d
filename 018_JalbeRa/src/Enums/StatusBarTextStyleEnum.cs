namespace JalbeRa.Enums;

/// <summary>
/// Style of the status bar's text and icons. Dark (dark icons on a light bar) is the app's default;
/// LightContent and DarkContent are the iOS names of light and dark text.
/// </summary>
public enum StatusBarTextStyleEnum
{
    Dark,
    Light,
    LightContent,
    DarkContent
}
