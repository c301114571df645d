/*
 * Gives map pin sizes per platform; Android's 108×144 is three times iOS's 36×48.
 */
using Food.Resources.Theme;

namespace Food.Resources.SyveLin.Theme;

public class MapTheme : IMapTheme
{
    public int PiniOSWidth => 36;

    public int PiniOSHeight => 48;

    public int PinAndroidWidth => 108;

    public int PinAndroidHeight => 144;
}
