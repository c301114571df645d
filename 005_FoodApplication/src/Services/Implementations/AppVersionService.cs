/*
 * Parses the tracked app version string into a Version and formats it for display. The display
 * form carries a suffix outside the "prod" environment.
 */
using System;
using Food.Services.AppConfigs;
using JalbeRa.Services;
using JalbeRa.Services.Xamarin.Essentials;
using Food.Definitions.Configs;
using Food.Services.EnvironmentConfigs;

namespace Food.Application.Services.Implementations
{
    public class AppVersionService : IAppVersionService
    {
        private const string ProdEnv = "prod";

        private static IExceptionHandlingService _exceptionHandler => Microsoft.Maui.Controls.DependencyService.Get<IExceptionHandlingService>();
        private static IEnvironmentConfigsService _env => Microsoft.Maui.Controls.DependencyService.Get<IEnvironmentConfigsService>();
        private static IXamarijalbeRaVersionTracking _versionTracking => Microsoft.Maui.Controls.DependencyService.Get<IXamarijalbeRaVersionTracking>();

        public Version GetVersion()
        {
            Version version = null;
            // If the block throws, version is never assigned, so GetVersion returns null unless
            // Handle rethrows.
            _exceptionHandler.Handle(() =>
            {
                var versionString = _versionTracking.CurrentVersion;
                var preReleaseIndex = versionString.IndexOf('-');
                // Drops a pre-release suffix, for example "1.2.3-beta" becomes "1.2.3". A '-' at
                // index 0 is left in place.
                if (preReleaseIndex > 0)
                {
                    versionString = versionString.Substring(startIndex: 0, length: preReleaseIndex);
                }

                var versionParts = versionString.Split('.');
                if (versionParts.Length >= 4)
                {
                    versionString = $"{versionParts[0]}.{versionParts[1]}.{versionParts[2] + versionParts[3]}";
                }

                // Version's constructor throws on strings with fewer than two numeric parts, such
                // as "1".
                version = new Version(versionString);
            });

            return version;
        }

        public string GetDisplayVersion()
        {
            // In prod this gives "v1.2.34". With environment "dev" it gives "v1.2.34.Edev". A null
            // version prints as just "v".
            return $"v{GetVersion()}{(_env.Environment.Equals(ProdEnv, StringComparison.InvariantCultureIgnoreCase) ? string.Empty : ".E" + _env.Environment)}";
        }
    }
}
