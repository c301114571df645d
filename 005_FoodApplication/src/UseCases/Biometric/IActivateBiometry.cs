/*
 * Async contract taking only a required cancellation token and completing without a result.
 */
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Biometric;

public interface IActivateBiometry
{
    Task ExecuteAsync(CancellationToken cancellationToken);
}
