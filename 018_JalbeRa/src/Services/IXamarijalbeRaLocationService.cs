/*
 * Location helpers: a availability check, the user's current position, address-to-location and
 * coordinates-to-placemarks lookups, all asynchronous, plus a synchronous distance between two
 * locations in the given units.
 */
using Microsoft.Maui.Devices.Sensors;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    public interface IXamarijalbeRaLocationService {
        Task<bool> GetIsLocationAvailableAsync();
        Task<Location> GetUserCurrentLocationAsync();
        Task<Location> GetLocationAsync(string address);
        double CalculateDistance(Location locationStart, Location locationEnd, DistanceUnits distanceUnits);
        Task<IEnumerable<Placemark>> GetPlacemarksAsync(double latitude, double longitude);
    }
}
