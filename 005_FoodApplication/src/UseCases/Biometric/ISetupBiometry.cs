/*
 * Async contract taking a LoadingViewModel and a required cancellation token and completing
 * without a result value.
 */
using Food.Application.ViewModels.Authentication;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Biometric;

public interface ISetupBiometry
{
    Task ExecuteAsync(LoadingViewModel loadingViewModel, CancellationToken cancellationToken);
}
