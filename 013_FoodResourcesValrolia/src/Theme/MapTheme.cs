/*
 * Map pin sizes per platform. Android's 108 by 144 is three times iOS's 36 by 48.
 */
using Food.Resources.Theme;

namespace Food.Resources.Valrolia.Theme;

public class MapTheme : IMapTheme
{
    public int PiniOSWidth => 36;

    public int PiniOSHeight => 48;

    public int PinAndroidWidth => 108;

    public int PinAndroidHeight => 144;
}
