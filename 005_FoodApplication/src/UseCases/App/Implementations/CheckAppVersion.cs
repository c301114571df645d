/*
 * Decides whether the installed app version is still supported. It compares that version with the
 * deprecated version the API reports for the current platform. The request goes through the
 * network service's retry wrapper, with 3u passed as the wrapper's third argument.
 */
using Food.Definitions.Configs;
using Food.Definitions.Gateways;
using JalbeRa.Services;
using Food.Definitions.Constants;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Devices;

namespace Food.Application.UseCases.App.Implementations;

public class CheckAppVersion : ICheckAppVersion
{
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static IAppVersionService _appVersionService => DependencyService.Get<IAppVersionService>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();

    public async Task<bool> ExecuteAsync(CancellationToken cancellationToken)
        => await Task.Run(async () =>
        {
            var latestVersion = await _network.RetryIfNeededAsync(
                    async () => await _api.GetLatestVersionAsync(cancellationToken),
                    cancellationToken,
                    3u);

            var currentVersion = _appVersionService.GetVersion();

            // The API call has already run by this point; a missing local version reports the app
            // as unsupported.
            if (currentVersion == null)
            {
                return false;
            }

            // The comparison is strict, so a current version equal to the deprecated one returns
            // false. Every platform other than iOS uses the Android threshold.
            return DeviceInfo.Platform == DevicePlatform.iOS
                ? currentVersion > latestVersion.IOSDeprecatedApplicationVersion
                : currentVersion > latestVersion.AndroidDeprecatedApplicationVersion;
        });
}
