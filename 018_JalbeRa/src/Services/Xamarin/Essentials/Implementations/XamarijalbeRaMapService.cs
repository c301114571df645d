/*
 * Opens the platform map app at a coordinate pair or at a placemark, passing the launch options
 * through to MAUI's Map.
 */
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Devices.Sensors;

namespace JalbeRa.Services.Xamarin.Essentials.Implementations;
public class XamarijalbeRaMapService : IXamarijalbeRaMapService
{
    public async Task OpenAsync(decimal latitude, decimal longitude, MapLaunchOptions mapLaunchOptions)
    {
        // Decimal coordinates are cast to double because Location takes doubles.
        await Map.OpenAsync(new Location((double)latitude, (double)longitude), mapLaunchOptions);
    }
    public async Task OpenAsync(Placemark placemark, MapLaunchOptions mapLaunchOptions)
    {
        await Map.OpenAsync(placemark, mapLaunchOptions);
    }
}
