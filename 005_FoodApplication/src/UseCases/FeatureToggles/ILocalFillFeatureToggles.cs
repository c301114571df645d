using Food.Application.ViewModels.FeatureToggles;
using System.Collections.Generic;

namespace Food.Application.UseCases.FeatureToggles;

public interface ILocalFillFeatureToggles
{
    /// <summary>
    /// Synchronous: returns the list directly.
    /// </summary>
    List<FeatureToggleViewModel> Execute();
}
