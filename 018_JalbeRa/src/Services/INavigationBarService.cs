using Microsoft.Maui.Graphics;

namespace JalbeRa.Services;

public interface INavigationBarService
{
    /// <summary>
    /// Set color of the navigation bar android
    /// </summary>
    /// <param name="color">To be set colo</param>
    void Android_SetNavigationBarColor(Color color);

    /// <summary>
    /// Get height of navigation bar in Android/IOS
    /// </summary>
    int GetHeight();

    /// <summary>
    /// iOS height is cached from outside, so GetHeight relies on this call having been made first.
    /// </summary>
    void IOS_CacheNavigationBarHeight(int height);
}
