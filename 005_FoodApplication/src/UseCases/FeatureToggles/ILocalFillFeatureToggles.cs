using Food.Application.ViewModels.FeatureToggles;
using System.Collections.Generic;

namespace Food.Application.UseCases.FeatureToggles;

public interface ILocalFillFeatureToggles
{
    /// <summary>
    /// Despite the name, this is synchronous and returns the list directly.
    /// </summary>
    List<FeatureToggleViewModel> ExecuteAsync();
}
