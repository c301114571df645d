/*
 * Copies the stored feature toggles from the repository into the toggle service, key by key, so
 * that the service reflects the persisted values. A null result from the repository leaves the
 * service unchanged.
 */
using System.Threading;
using System.Threading.Tasks;
using Food.Definitions.Models.FeatureToggles;
using Food.Definitions.Repositories;
using JalbeRa.Services;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.FeatureToggles.Implementations
{
    public class LoadFeatureToggles : ILoadFeatureToggles
    {
        static IFeatureTogglesRepository _featureTogglesRepository => DependencyService.Get<IFeatureTogglesRepository>();
        static IFeatureTogglesService _featureTogglesService => DependencyService.Get<IFeatureTogglesService>();

        public async Task ExecuteAsync(CancellationToken cancellationToken)
        {
            var featureTogglesModel = await _featureTogglesRepository.GetFeatureTogglesAsync();
            if (featureTogglesModel is not null)
            {
                foreach (FeatureTogglesModel featureModel in featureTogglesModel)
                {
                    // Entries are applied in repository order, so if a key repeats, the later
                    // entry's value is the one set last.
                    _featureTogglesService.SetFeatureToggleValue(featureModel.Key, featureModel.Value);
                }
            }
        }
    }
}
