/*
 * Holds feature flags in a settable name-to-bool dictionary. Both methods read it directly, so it
 * must be assigned before either one runs.
 */
using System.Collections.Generic;
using JalbeRa.Services;

namespace Food.Services.FeatureToggles.Implementations;

public abstract class BaseFeatureTogglesService : IFeatureTogglesService
{
    public Dictionary<string, bool> FeatureToggles { get; set; }
    
    public void SetFeatureToggleValue(string featureName, bool value)
    {
        // Only existing names change; an unknown name is ignored rather than added.
        if (FeatureToggles.ContainsKey(featureName))
        {
            FeatureToggles[featureName] = value;
        }
    }

    public bool IsFeatureActivated(string featureName)
    {
        // An unknown name reads as off.
        if (!FeatureToggles.TryGetValue(featureName, out var isActivated))
        {
            return false;
        }

        return isActivated;
    }
}
