/*
 * Returns a web view URL from the API gateway for the user's preferred store. Each collaborator is
 * resolved from the MAUI DependencyService on every access. The call runs on a thread-pool task,
 * passes through the network service's retry helper and is wrapped by the exception handler.
 */
using System.Threading;
using System.Threading.Tasks;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Application.Caches;
using JalbeRa.Services;
using Microsoft.Maui.Controls;

namespace Food.Application.Services.Implementations;

public class ProductFinderService : IProductFinderService
{
    #region Private properties

    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static IExceptionHandlingService _exceptionHandling => DependencyService.Get<IExceptionHandlingService>();

    #endregion

    #region Public methods

    public Task<string> GetProductFinderWebviewUrl(CancellationToken cancellationToken = new CancellationToken())
    {
        return Task.Run(async () =>
        {
            // This stays empty, and is returned as is, when no preferred store id is cached or
            // when the handler returns without rethrowing a failure.
            string response = string.Empty;

            await _exceptionHandling.HandleAsync(async () =>
            {
                if (_userCache.PreferredStoreId.HasValue)
                {
                    response = await _network.RetryIfNeededAsync(async () => 
                                                                    await _api.GetProductFinderWebviewUrl(_userCache.PreferredStoreId.Value, cancellationToken), cancellationToken);
                }
            });
            
            return response;
        });
    }

    #endregion
}
