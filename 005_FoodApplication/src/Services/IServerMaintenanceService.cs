/*
 * Asks asynchronously whether the server is in maintenance; the cancellation token is required.
 */
namespace Food.Application.Services;

public interface IServerMaintenanceService
{
    Task<bool> GetServerInMaintenance(CancellationToken cancellationToken);
}
