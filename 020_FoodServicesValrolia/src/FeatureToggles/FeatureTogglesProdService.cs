using System.Collections.Generic;
using Food.Services.FeatureToggles.Implementations;

namespace Food.Services.Valrolia.FeatureToggles
{
    public class FeatureTogglesProdService : BaseFeatureTogglesService
    {
        /// <summary>
        /// Valrolia sells online, so e-commerce is on; the keys are the environment configs' names.
        /// </summary>
        public FeatureTogglesProdService()
        {
            FeatureToggles = new Dictionary<string, bool>
            {
                ["EnableEcomm"] = true,
                ["EnableBiometry"] = true,
                ["EnableAds"] = true,
                ["EnableMaintenance"] = true,
                ["DisableAirMiles"] = false
            };
        }
    }
}
