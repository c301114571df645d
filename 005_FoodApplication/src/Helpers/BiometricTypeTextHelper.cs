/*
 * Chooses the display text for the device's biometric method. It awaits the biometric service for
 * the authentication type, then reads the platform from the device info service to pick a
 * platform-specific resource string.
 */
using Food.Resources;
using System.Threading.Tasks;

using JalbeRa.Services.Xamarin.Essentials;
using static Microsoft.Maui.Controls.DependencyService;
using JalbeRa.Definitions.Enums;
using Microsoft.Maui.Devices;
using JalbeRa.Services;

namespace Food.Application.Helpers
{
    internal static class BiometricTypeTextHelper
    {
        #region Private properties
        private static IBiometricService _biometricService => Get<IBiometricService>();
        private static IXamarijalbeRaDeviceInfoService _deviceInfo => Get<IXamarijalbeRaDeviceInfoService>();
        #endregion Private properties

        #region Public methods
        /// <summary>
        /// The biometric type is fetched before the platform is checked. iOS and Android each map
        /// Face and Fingerprint to their own text. Any other type on those platforms yields
        /// string.Empty.
        /// </summary>
        public static async Task<string> GetAuthenticationTypeText()
        {
            var biometricType = await _biometricService.GetAuthenticationTypeAsync();

            if (_deviceInfo.Platform == DevicePlatform.iOS)
            {
                return biometricType switch
                {
                    AuthenticationType.Face => GenericTextResource.Biometrics_Platform_IOS_Face,
                    AuthenticationType.Fingerprint => GenericTextResource.Biometrics_Platform_IOS_Touch,
                    _ => string.Empty,
                };
            }

            if (_deviceInfo.Platform == DevicePlatform.Android)
            {
                return biometricType switch
                {
                    AuthenticationType.Face => GenericTextResource.Biometrics_Platform_Android_Face,
                    AuthenticationType.Fingerprint => GenericTextResource.Biometrics_Platform_Android_Touch,
                    _ => string.Empty,
                };
            }

            // Any platform other than iOS or Android also yields string.Empty, whatever biometric
            // type was reported.
            return string.Empty;
        }
        #endregion Public methods
    }
}
