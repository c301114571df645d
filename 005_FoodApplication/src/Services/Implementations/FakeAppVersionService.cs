/*
 * Reports a fixed version string given at construction instead of the installed app's version. The
 * display form appends the configured environment.
 */
using System;
using Food.Definitions.Configs;
using Food.Services.EnvironmentConfigs;
using JalbeRa.Services.Xamarin.Essentials;

namespace Food.Application.Services.Implementations
{
    public class FakeAppVersionService : IAppVersionService
    {
        /// <summary>
        /// The field is static, so the string from the most recently constructed instance is shared
        /// by every instance.
        /// </summary>
        private static string _fakeVersion;
        static IEnvironmentConfigsService _env => Microsoft.Maui.Controls.DependencyService.Get<IEnvironmentConfigsService>();
        static IXamarijalbeRaVersionTracking _versionTracking => Microsoft.Maui.Controls.DependencyService.Get<IXamarijalbeRaVersionTracking>();

        public FakeAppVersionService(string fakeVersion)
        {
            _fakeVersion = fakeVersion;
        }

        public Version GetVersion()
        {
            // The Version constructor throws if the string is not a valid version such as "1.2.3".
            return new Version(_fakeVersion);
        }

        public string GetDisplayVersion()
        {
            // Example: "1.2.3" gives "v1.2.3.E" followed by the environment's string form.
            return $"v{GetVersion()}.E{_env.Environment}";
        }
    }
}
