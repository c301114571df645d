using JalbeRa.Enums;

namespace JalbeRa.Services;
public interface ISystemBarsService
{
    /// <summary>
    /// Configures the status bar style and colors. If <paramref name="isOverlay"/>,
    /// <paramref name="backgroundColor"/> is ignored.
    /// </summary>
    /// <param name="android_navigationBarColor">Android-specific param. If <see langword="null"/>, predominant color of backgroundColor is used.</param>
    Task<(Thickness statusBar, Thickness navigationBar)> SetupStatusBarAsync(bool isOverlay, Color backgroundColor, StatusBarTextStyleEnum foregroundColor, Color android_navigationBarColor);

    /// <summary>
    /// Returns whether the change was applied instead of throwing.
    /// </summary>
    Task<bool> TryMakeStatusBarTransparentOverlayAsync(Color backgroundColor, StatusBarTextStyleEnum foregroundColor, Color Android_navigationBarColor = null);

    Task<bool> TryMakeStatusBarOpaqueAsync(Color backgroundColor, StatusBarTextStyleEnum foregroundColor, Color Android_navigationBarColor);

    /// <summary>
    /// Android-specific method to ensure only one navigation bar is displayed,
    /// as some devices show both a navigation bar and a navigation gesture section.
    /// </summary>
    Task Android_KeepOnlyOneNavigationBar();

    /// <summary>
    /// Has no default body, so every implementation must provide it.
    /// </summary>
    void HideStatusBar();
    void ShowStatusBar();

    /// <summary>
    /// Returns zero by default, but overriden in subclasses.
    /// </summary>
    int GetScreenTopMargin() => 0;
    /// <summary>
    /// Returns zero by default, but overriden in subclasses.
    /// </summary>
    int GetScreenBottomMargin() => 0;
    /// <summary>
    /// Returns zero by default, but overriden in subclasses.
    /// </summary>
    int GetScreenHeight() => 0;
}
