using System.Collections.Generic;

namespace JalbeRa.Services
{
    /// <summary>
    /// Represents service for creating, removing and managing hidden features.
    /// </summary>
    public interface IFeatureTogglesService
    {
        /// <summary>
        /// Gets or sets the stored feature toggles.
        /// </summary>
        Dictionary<string, bool> FeatureToggles { get; set; }

        /// <summary>
        /// Indicate weather a feature are enabled.
        /// </summary>
        /// <param name="featureName">Name of the feature you want to check (from FeatureToggleRepository).</param>
        /// <returns><see langword="true"/> if feature is enabled. Otherwise <see langword="false"/>.</returns>
        bool IsFeatureActivated(string featureName);

        /// <summary>
        /// Set value for a feature toggle.
        /// </summary>
        /// <param name="featureName">Name of the feature (from FeatureToggleRepository).</param>
        /// <param name="value"><see langword="true"/> for enabled. <see langword="false"/> for disabled.</param>
        void SetFeatureToggleValue(string featureName, bool value);
    }
}
