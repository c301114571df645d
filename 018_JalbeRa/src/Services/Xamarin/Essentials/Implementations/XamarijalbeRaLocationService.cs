/*
 * Wraps MAUI geolocation and geocoding behind an instance. Both device-location methods run on a
 * thread-pool task, catch exceptions and try two sources in turn. The availability check tries the
 * last known fix and then a quick fresh one, while the current-location lookup tries a fresh fix
 * first and then the last known one. Geocoding, placemark lookup and distance calculation pass
 * straight through, so their exceptions reach the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Devices.Sensors;
using JalbeRa.Services.Xamarin.Essentials;

namespace JalbeRa.Services.Xamarin.Essentials.Implementations;
public class XamarijalbeRaLocationService : IXamarijalbeRaLocationService
{
    /// <summary>
    /// Returns true when either source yields a fix; any exception, such as a denied permission or
    /// disabled location, yields false instead.
    /// </summary>
    public async Task<bool> GetIsLocationAvailableAsync()
    {
        return await Task.Run(async () => // Android SDK prior to 34 sometimes freezes here, hence the task "run" wrapper 
        {
            try
            {
                var location = await Geolocation.GetLastKnownLocationAsync();

                if (location == null)
                {
                    // Lowest accuracy with a five-second timeout keeps the check short, since it
                    // only matters whether any fix exists.
                    var request = new GeolocationRequest(GeolocationAccuracy.Lowest, TimeSpan.FromSeconds(5));
                    location = await Geolocation.GetLocationAsync(request);
                }

                if (location != null)
                    return true;
                }
            catch (FeatureNotSupportedException)
            {
            }
            catch (FeatureNotEnabledException)
            {
            }
            catch (PermissionException)
            {
            }
            catch (Exception)
            {
            }

            return false;
        });
    }
    public async Task<Location> GetUserCurrentLocationAsync()
    {
        return await Task.Run(async () => // Android SDK prior to 34 sometimes freezes here, hence the task "run" wrapper 
        {
            // Attempt fetching a new location within 3 seconds, due to several possible fails.

            try
            {
                // Medium accuracy with a three-second timeout; a timeout or any other failure
                // drops into the catch below.
                var request = new GeolocationRequest(GeolocationAccuracy.Medium, TimeSpan.FromSeconds(3));
                var getLocationTask = Geolocation.GetLocationAsync(request);
                return await getLocationTask;
            }
            catch (Exception)
            {
                try // Fallback to last known
                {
                    // The last known fix can itself be null, so callers must handle a null result
                    // either way.
                    return await Geolocation.GetLastKnownLocationAsync();
                }
                catch (Exception)
                {
                    return null;
                }
            }
        });
    }
    public async Task<Location> GetLocationAsync(string address)
    {
        IEnumerable<Location> locations = await Geocoding.GetLocationsAsync(address);
        // FirstOrDefault gives null when the address geocodes to no locations.
        return locations.FirstOrDefault();
    }

    public double CalculateDistance(Location locationStart, Location locationEnd, DistanceUnits distanceUnits)
    {
        return Location.CalculateDistance(locationStart, locationEnd, distanceUnits);
    }

    public async Task<IEnumerable<Placemark>> GetPlacemarksAsync(double latitude, double longitude)
    {
        return await Geocoding.GetPlacemarksAsync(latitude, longitude);
    }
}
