/*
 * Registers this store's implementations with the MAUI DependencyService. It must run before any
 * of them are fetched, because the other services resolve their dependencies from
 * DependencyService on every access.
 */
using Food.Services.AppConfigs;
using Food.Services.BuildConfigs;
using Food.Services.Events;
using Food.Services.BranoZo.AppConfigs;
using Food.Services.BranoZo.BuildConfigs;
using Food.Services.BranoZo.Events;
using Food.Services.BranoZo.EnvironmentConfigs;
using Food.Services.BranoZo.FeatureToggles;
using Food.Services.EnvironmentConfigs;
using Food.Services.FeatureToggles;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using JalbeRa;
using JalbeRa.Definitions.Services;

namespace Food.Services.BranoZo
{
    public static class DependencyInjection
    {
        public static void Inject()
        {
            // These bindings select the production build, environment (pointed at this machine when
            // FOOD_SERVER_URL is set) and toggle settings; the debug page can switch to PPR1.
            DependencyService.Register<IAppConfigsService, AppConfigsService>();
            DependencyService.Register<IBuildConfigsService, BuildConfigsProdService>();
            // With no type argument, the singleton is registered under the static type that Wrap
            // returns.
            DependencyService.RegisterSingleton(LocalServerEnvironmentConfigs.Wrap(new EnvironmentConfigsProdService()));
            // The injection service gets its own Prod instance plus a PPR1 instance, separate from
            // the one wrapped above.
            DependencyService.RegisterSingleton<IEnvironmentConfigsInjectionService>(new EnvironmentConfigsInjectionService(new EnvironmentConfigsProdService(), new EnvironmentConfigsPPR1Service()));
            DependencyService.Register<IFeatureTogglesService, FeatureTogglesProdService>();

            // One instance is registered under both interfaces, so subscribers through either
            // interface see the same events.
            var eventsService = new EventsService();
            DependencyService.RegisterSingleton<IJalbeRaEventsService>(eventsService);
            DependencyService.RegisterSingleton<IEventsService>(eventsService);
        }
    }
}
