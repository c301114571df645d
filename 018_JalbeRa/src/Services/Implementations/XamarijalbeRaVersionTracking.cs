/*
 * Adapts MAUI's static VersionTracking to the IXamarijalbeRaVersionTracking interface so callers
 * can reach version and build history through an injectable instance. Each member forwards
 * straight to the static member of the same name.
 */
using Microsoft.Maui.ApplicationModel;
using JalbeRa.Services.Xamarin.Essentials;
using System.Collections.Generic;

namespace JalbeRa.Services.Implementations
{
    public class XamarijalbeRaVersionTracking : IXamarijalbeRaVersionTracking
    {
        /// <summary>
        /// Versions and builds are tracked as separate strings, each with current, previous,
        /// first-installed and full-history values.
        /// </summary>
        public string CurrentVersion => VersionTracking.CurrentVersion;
        public string PreviousVersion => VersionTracking.PreviousVersion;
        public string FirstInstalledVersion => VersionTracking.FirstInstalledVersion;
        public IEnumerable<string> VersionHistory => VersionTracking.VersionHistory;
        public string CurrentBuild => VersionTracking.CurrentBuild;
        public string PreviousBuild => VersionTracking.PreviousBuild;
        public string FirstInstalledBuild => VersionTracking.FirstInstalledBuild;
        public IEnumerable<string> BuildHistory => VersionTracking.BuildHistory;

        /// <summary>
        /// The three first-launch flags differ in scope: ever, for the current version string, or
        /// for the current build string.
        /// </summary>
        public bool IsFirstLaunchEver => VersionTracking.IsFirstLaunchEver;
        public bool IsFirstLaunchForCurrentVersion => VersionTracking.IsFirstLaunchForCurrentVersion;
        public bool IsFirstLaunchForCurrentBuild => VersionTracking.IsFirstLaunchForCurrentBuild;

        public void Track() => VersionTracking.Track();
        public bool IsFirstLaunchForVersion(string version) => VersionTracking.IsFirstLaunchForVersion(version);
        public bool IsFirstLaunchForBuild(string build) => VersionTracking.IsFirstLaunchForBuild(build);
    }
}
