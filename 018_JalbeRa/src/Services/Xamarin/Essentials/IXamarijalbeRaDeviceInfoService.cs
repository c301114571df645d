/*
 * Read-only device facts, mirroring MAUI device info: platform, name, manufacturer, model and OS
 * version string.
 */
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Devices;

namespace JalbeRa.Services.Xamarin.Essentials {
    public interface IXamarijalbeRaDeviceInfoService {
        DevicePlatform Platform { get; }
        string Name { get; }
        string Manufacturer { get; }
        string Model { get; }
        string VersionString { get; }
    }
}
