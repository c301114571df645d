/*
 * Async contract with an optional cancellation token as its only input and no result.
 */
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.FeatureToggles;

public interface ILoadFeatureToggles
{
    Task ExecuteAsync(CancellationToken cancellationToken = default);
}
