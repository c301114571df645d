using Food.Services.AppConfigs;
using Food.Services.BuildConfigs;
using Food.Services.EnvironmentConfigs;
using Food.Services.Events;
using Food.Services.Valrolia.AppConfigs;
using Food.Services.Valrolia.BuildConfigs;
using Food.Services.Valrolia.EnvironmentConfigs;
using Food.Services.Valrolia.Events;
using Food.Services.Valrolia.FeatureToggles;
using JalbeRa.Definitions.Services;
using JalbeRa.Services;
using Microsoft.Maui.Controls;

namespace Food.Services.Valrolia
{
    public static class DependencyInjection
    {
        /// <summary>
        /// Registers Valrolia's production build, environment (pointed at this machine when
        /// FOOD_SERVER_URL is set) and toggles; the debug page can switch to PPR1.
        /// </summary>
        public static void Inject()
        {
            DependencyService.Register<IAppConfigsService, AppConfigsService>();
            DependencyService.Register<IBuildConfigsService, BuildConfigsProdService>();
            DependencyService.RegisterSingleton(LocalServerEnvironmentConfigs.Wrap(new EnvironmentConfigsProdService()));
            DependencyService.RegisterSingleton<IEnvironmentConfigsInjectionService>(new EnvironmentConfigsInjectionService(new EnvironmentConfigsProdService(), new EnvironmentConfigsPPR1Service()));
            DependencyService.Register<IFeatureTogglesService, FeatureTogglesProdService>();

            // One instance under both interfaces, so subscribers through either hear the same events.
            var eventsService = new EventsService();
            DependencyService.RegisterSingleton<IJalbeRaEventsService>(eventsService);
            DependencyService.RegisterSingleton<IEventsService>(eventsService);
        }
    }
}
