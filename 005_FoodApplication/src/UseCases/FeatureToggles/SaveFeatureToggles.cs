/*
 * Persists one feature toggle by wrapping the name and value in a model and passing it to the
 * repository's save call. The cancellation token is accepted but not forwarded to the repository.
 */
using System.Threading;
using System.Threading.Tasks;
using Food.Definitions.Models.FeatureToggles;
using Food.Definitions.Repositories;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.FeatureToggles
{
    public class SaveFeatureToggles : ISaveFeatureToggles
    {
        static IFeatureTogglesRepository _featureTogglesRepository => DependencyService.Get<IFeatureTogglesRepository>();

        public async Task ExecuteAsync(string featureName, bool value, CancellationToken cancellationToken = new())
        {
            await _featureTogglesRepository.SaveFeatureTogglesAsync(new FeatureTogglesModel { Key = featureName, Value = value });
        }
    }
}
