/*
 * Reverse-geocodes a latitude and longitude through the location service and returns the first
 * placemark's postal code, or null when there is no placemark or code.
 */
using JalbeRa.Services;

namespace Food.Helpers;

public static class LocationHelper
{
    private static IXamarijalbeRaLocationService _locationService =>
        DependencyService.Get<IXamarijalbeRaLocationService>();

    public static async Task<string?> GetPostalCodeFromLocation(double latitude, double longitude)
    {
        var placemark = (await _locationService.GetPlacemarksAsync(latitude, longitude)).FirstOrDefault();
        return placemark?.PostalCode;
    }
}
