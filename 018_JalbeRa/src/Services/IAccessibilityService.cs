namespace JalbeRa.Services;
/// <summary>
/// Reports device-level accessibility state that the app must respect.
/// </summary>
public interface IAccessibilityService
{
    /// <summary>
    /// Gets a value showing if there is a screenreader active on the device.
    /// </summary>
    /// <returns>True if there is a screenreader active.</returns>
    bool IsScreenReaderActive();

    /// <summary>
    /// If user have some accessibility setting-overrides (on a device level) like scaling the font-size or bolding the font then we are not allowed to turn this off.
    /// </summary>
    /// <returns>True if we are allowed to change accessibility-settings and futhermore turn a setting off (ie. enabling accessibility font size while we are not using a very large font).</returns>
    bool IsAccessibilityOverrideAllowed();
}
