/*
 * Production toggle values, stored in the inherited FeatureToggles dictionary at construction; the
 * keys are the strings the environment configs query.
 */
using Food.Services.FeatureToggles.Implementations;
using System.Collections.Generic;

namespace Food.Services.BranoZo.FeatureToggles
{
    public class FeatureTogglesProdService : BaseFeatureTogglesService
    {
        public FeatureTogglesProdService()
        {
            // Ecommerce is off; the other four flags are on.
            FeatureToggles = new Dictionary<string, bool>
            {
                ["EnableEcomm"] = false,
                ["EnableBiometry"] = true,
                ["EnableAds"] = true,
                ["EnableMaintenance"] = true,
                ["DisableAirMiles"] = true
            };
        }
    }
}
