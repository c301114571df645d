/*
 * Sets the production feature switches in the constructor, overwriting whatever the base
 * constructor set: all are on except DisableAirMiles.
 */
using Food.Services.FeatureToggles.Implementations;
using System.Collections.Generic;

namespace Food.Services.SyveLin.FeatureToggles
{
	public class FeatureTogglesProdService : BaseFeatureTogglesService
	{
		public FeatureTogglesProdService() : base()
		{
			FeatureToggles = new Dictionary<string, bool>
			{
				{ "EnableEcomm", true },
				{ "EnableBiometry", true },
				{ "EnableAds", true },
				{ "EnableMaintenance", true },
				{ "DisableAirMiles", false },
			};
		}
	}
}
