/*
 * Map pin width and height as integers, given separately for iOS and Android.
 */
namespace Food.Resources.Theme;
public interface IMapTheme
{
    int PiniOSWidth { get; }

    int PiniOSHeight { get; }

    int PinAndroidWidth { get; }

    int PinAndroidHeight { get; }
}
