using System;

namespace Food.Definitions.Models.Account
{
    /// <summary>
    /// Per platform, the highest app version that is no longer allowed to run: an installed app must
    /// be newer.
    /// </summary>
    public class LatestVersionModel
    {
        public LatestVersionModel(Version androidDeprecatedApplicationVersion, Version iOSDeprecatedApplicationVersion)
        {
            AndroidDeprecatedApplicationVersion = androidDeprecatedApplicationVersion;
            IOSDeprecatedApplicationVersion = iOSDeprecatedApplicationVersion;
        }

        public Version AndroidDeprecatedApplicationVersion { get; }
        public Version IOSDeprecatedApplicationVersion { get; }
    }
}
