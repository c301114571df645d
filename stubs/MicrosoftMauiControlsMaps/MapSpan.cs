// Stand-in for MAUI's MapSpan (Microsoft.Maui.Controls.Maps is not served here): a centre and the degrees of
// latitude and longitude around it.
using Microsoft.Maui.Devices.Sensors;

namespace Microsoft.Maui.Maps;

public sealed class MapSpan
{
    public MapSpan(Location center, double latitudeDegrees, double longitudeDegrees)
    {
        Center = center;
        LatitudeDegrees = Math.Min(Math.Max(latitudeDegrees, 8.99e-9), 90);
        LongitudeDegrees = Math.Min(Math.Max(longitudeDegrees, 8.99e-9), 180);
    }

    public Location Center { get; }
    public double LatitudeDegrees { get; }
    public double LongitudeDegrees { get; }
}
