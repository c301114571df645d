using Food.Services.AppConfigs;
using Food.Services.BuildConfigs;
using Food.Services.EnvironmentConfigs;
using Food.Services.Events;
using Food.Services.SyveLin.AppConfigs;
using Food.Services.SyveLin.BuildConfigs;
using Food.Services.SyveLin.EnvironmentConfigs;
using Food.Services.SyveLin.Events;
using Food.Services.SyveLin.FeatureToggles;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Services;
using JalbeRa.Definitions.Services.Implementations;
using JalbeRa.Services;

namespace Food.Services.SyveLin
{
	/// <summary>
	/// Registers this brand's implementations with the MAUI DependencyService, so it must run
	/// before anything resolves these interfaces.
	/// </summary>
	public static class DependencyInjection
	{
		public static void Inject()
		{
			// Register services here
			DependencyService.Register<IAppConfigsService, AppConfigsService>();
			// These bindings select the production build, environment (pointed at this machine when
			// FOOD_SERVER_URL is set) and toggle settings; the debug page can switch to PPR1.
			DependencyService.Register<IBuildConfigsService, BuildConfigsProdService>();
			DependencyService.RegisterSingleton(LocalServerEnvironmentConfigs.Wrap(new EnvironmentConfigsProdService()));
			DependencyService.RegisterSingleton<IEnvironmentConfigsInjectionService>(new EnvironmentConfigsInjectionService(new EnvironmentConfigsProdService(), new EnvironmentConfigsPPR1Service()));
			DependencyService.Register<IFeatureTogglesService, FeatureTogglesProdService>();

			// One instance backs both interfaces, so handlers subscribed through either see the
			// same events.
			var eventSvc = new EventsService();
			DependencyService.RegisterSingleton<IJalbeRaEventsService>(eventSvc);
			DependencyService.RegisterSingleton<IEventsService>(eventSvc);
		}
	}
}
