/*
 * Exposes the app's current version string from MAUI VersionTracking through
 * IVersionTrackingService.
 */
using Microsoft.Maui.ApplicationModel;
using JalbeRa.Services.Xamarin.Essentials;

namespace JalbeRa.Services.Implementations
{
    public class VersionTrackingService : IVersionTrackingService
    {
        public string CurrentVersion => VersionTracking.CurrentVersion;
    }
}
