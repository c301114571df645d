/*
 * Map pin sizes per platform: 56 square on iOS and 168 square on Android.
 */
using Food.Resources.Theme;

namespace Food.Resources.BranoZo.Theme;

public class MapTheme : IMapTheme
{
    public int PiniOSWidth => 56;
    public int PiniOSHeight => 56;

    public int PinAndroidWidth => 168;
    public int PinAndroidHeight => 168;
}
