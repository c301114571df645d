/*
 * Asks the API gateway whether the server is in maintenance, with the call wrapped by the
 * exception-handling service. The result starts as false, so a failure that the handler does not
 * rethrow reads as not in maintenance.
 */
using System.Threading;
using System.Threading.Tasks;
using JalbeRa;
using JalbeRa.Services;
using Food.Definitions.Gateways;
using Microsoft.Maui.Controls;

namespace Food.Application.Services.Implementations;

public class ServerMaintenanceService : IServerMaintenanceService
{
    #region Private properties
    private static IExceptionHandlingService _exceptionHandler => DependencyService.Get<IExceptionHandlingService>();
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    #endregion

    #region Public methods
    public async Task<bool> GetServerInMaintenance(CancellationToken cancellationToken)
    {
        bool serverInMaintenance = false;

        await _exceptionHandler.HandleAsync(async () =>
        {
            serverInMaintenance = await _api.GetServerInMaintenance(cancellationToken);
        });

        return serverInMaintenance;

    }
    #endregion
}
