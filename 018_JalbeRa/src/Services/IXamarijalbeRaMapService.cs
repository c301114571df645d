/*
 * Opens a map at a point, given as decimal latitude and longitude or as a placemark, applying the
 * supplied MAUI launch options.
 */
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Devices.Sensors;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    public interface IXamarijalbeRaMapService {
        Task OpenAsync(decimal latitude, decimal longitude, MapLaunchOptions mapLaunchOptions);
        Task OpenAsync(Placemark placemark, MapLaunchOptions mapLaunchOptions);
    }
}
