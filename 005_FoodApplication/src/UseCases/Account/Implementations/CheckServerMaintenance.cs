/*
 * Asks the server whether it is in maintenance and raises a maintenance event when it is,
 * returning that answer. When the maintenance setting is disabled it returns false without any
 * network call. Otherwise the query runs inside the network service's retry helper with a limit of
 * 3.
 */
using Food.Application.Services;
using Food.Services.Events;
using Food.Services.EnvironmentConfigs;
using Microsoft.Maui.Controls;
using JalbeRa.Services;

namespace Food.Application.UseCases.Account.Implementations;

public class CheckServerMaintenance : ICheckServerMaintenance
{
    /// <summary>
    /// These properties call DependencyService on every access rather than keeping an instance.
    /// </summary>
    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static IServerMaintenanceService _serverMaintenanceService => DependencyService.Get<IServerMaintenanceService>();
    private static IEventsService _eventsService => DependencyService.Get<IEventsService>();
    private static IEnvironmentConfigsService _envConfigs => DependencyService.Get<IEnvironmentConfigsService>();

    public async Task<bool> ExecuteAsync(CancellationToken cancellationToken = default)
    {
        if (!_envConfigs.EnableMaintenance)
            return false;

        // Starts false and is set only inside the retried lambda, so whatever the last attempt to
        // run stored is returned.
        var serverInMaintenance = false;
        await _network.RetryIfNeededAsync(
            async () =>
            {
                serverInMaintenance = await _serverMaintenanceService.GetServerInMaintenance(cancellationToken);
            },
            3u);

        if (serverInMaintenance)
            await _eventsService.TriggerServerMaintenanceAsync();

        return serverInMaintenance;
    }
}
