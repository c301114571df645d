/*
 * Holds per-platform app version strings, but ToModel maps only the two deprecated versions into a
 * LatestVersionModel.
 */
using Food.Definitions.Models.Account;
using System;

namespace Food.Gateway.APIClient.Models.Account
{
    public class LatestVersionResponseModel
    {
        public string AndroidApplicationVersion { get; set; }
        public string AndroidDeprecatedApplicationVersion { get; set; }
        public string IOSApplicationVersion { get; set; }
        public string IOSDeprecatedApplicationVersion { get; set; }
        public string BuildNumber { get; set; }

        /// <summary>
        /// A null, empty or whitespace version becomes 0.0. Any other text goes to new Version,
        /// which throws on a malformed string such as "1" or "1.x".
        /// </summary>
        public LatestVersionModel ToModel()
        {
            return new LatestVersionModel(
                string.IsNullOrWhiteSpace(this.AndroidDeprecatedApplicationVersion) ? new Version(0, 0) : new Version(this.AndroidDeprecatedApplicationVersion),
                string.IsNullOrWhiteSpace(this.IOSDeprecatedApplicationVersion) ? new Version(0, 0) : new Version(this.IOSDeprecatedApplicationVersion)
                );
        }
    }
}
