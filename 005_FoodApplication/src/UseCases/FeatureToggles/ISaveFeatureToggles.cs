/*
 * Async contract taking a feature name and a boolean value and completing without a result; the
 * token is optional.
 */
using Food.Application.ViewModels.FeatureToggles;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.FeatureToggles;

public interface ISaveFeatureToggles
{
    Task ExecuteAsync(string featureName, bool value, CancellationToken cancellationToken = default);
}
