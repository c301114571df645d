/*
 * Builds the list of toggles shown for local editing. It is a fixed set of four entries, each
 * pairing a key and a display label with the state the toggle service reports for that key at the
 * moment of the call.
 */
using System.Collections.Generic;
using Food.Application.ViewModels.FeatureToggles;
using Food.Services.EnvironmentConfigs;
using JalbeRa.Services;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.FeatureToggles.Implementations
{
    public class LocalFillFeatureToggles : ILocalFillFeatureToggles
    {
        static IFeatureTogglesService _featureTogglesService => DependencyService.Get<IFeatureTogglesService>();

        /// <summary>
        /// Runs synchronously; every value is read from the toggle service when called.
        /// </summary>
        public List<FeatureToggleViewModel> Execute()
        {
            // A new list is built on every call, so changing an entry's Value alters only this
            // list and not the toggle service.
            return new()
            {
                new FeatureToggleViewModel
                {
                    // The Key and the name queried through IsFeatureActivated are the same literal
                    // in each entry, so renaming a toggle means changing both.
                    Key = "EnableAds",
                    Label = "Enable Ads",
                    Value = _featureTogglesService.IsFeatureActivated("EnableAds"),
                }, new FeatureToggleViewModel
                {
                    Key = "EnableEcomm",
                    Label = "Enable E-Com",
                    Value = _featureTogglesService.IsFeatureActivated("EnableEcomm"),
                },
                new FeatureToggleViewModel()
                {
                    Key = "EnableBiometry",
                    Label = "Enable Biometry",
                    Value = _featureTogglesService.IsFeatureActivated("EnableBiometry"),
                },
                new FeatureToggleViewModel()
                {
                    Key = "EnableMaintenance",
                    Label = "Enable Maintenance",
                    Value = _featureTogglesService.IsFeatureActivated("EnableMaintenance"),
                },
            };
        }
    }
}
