/*
 * Exposes MAUI's static DeviceInfo values through an instance so they can be injected; each
 * property reads the platform value on every access and caches nothing.
 */
using Microsoft.Maui.Devices;

namespace JalbeRa.Services.Xamarin.Essentials.Implementations;
public class XamarijalbeRaDeviceInfoService : IXamarijalbeRaDeviceInfoService
{
    public DevicePlatform Platform => DeviceInfo.Platform;

    public string Name => DeviceInfo.Name;
    public string Manufacturer => DeviceInfo.Manufacturer;
    public string Model => DeviceInfo.Model;
    public string VersionString => DeviceInfo.VersionString;
}
