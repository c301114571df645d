/*
 * Mirrors MAUI version tracking: the current, previous and first-installed version and build,
 * their full histories, and flags for a first launch ever or for the current version or build.
 * Track records the running version and build so that later launches compare against them. The two
 * IsFirstLaunchFor methods test a given version or build string.
 */
using Microsoft.Maui.ApplicationModel;
using System.Collections.Generic;

namespace JalbeRa.Services.Xamarin.Essentials {
    public interface IXamarijalbeRaVersionTracking {
        string CurrentVersion { get; }
        string PreviousVersion { get; }
        string FirstInstalledVersion { get; }
        IEnumerable<string> VersionHistory { get; }
        string CurrentBuild { get; }
        string PreviousBuild { get; }
        string FirstInstalledBuild { get; }
        IEnumerable<string> BuildHistory { get; }
        bool IsFirstLaunchEver { get; }
        bool IsFirstLaunchForCurrentVersion { get; }
        bool IsFirstLaunchForCurrentBuild { get; }
        void Track();
        bool IsFirstLaunchForBuild(string build);
        bool IsFirstLaunchForVersion(string version);
    }
}
