using Food.Definitions.Models.FeatureToggles;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace Food.Definitions.Repositories;

/// <summary>
/// Feature toggles kept on the device.
/// </summary>
public interface IFeatureTogglesRepository
{
    Task<List<FeatureTogglesModel>> GetFeatureTogglesAsync();
    Task SaveFeatureTogglesAsync(FeatureTogglesModel featureTogglesModel);
}
