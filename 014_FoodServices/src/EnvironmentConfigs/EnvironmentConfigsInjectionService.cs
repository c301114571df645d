using System.Collections.Generic;
using System.Linq;
using Microsoft.Maui.Controls;

namespace Food.Services.EnvironmentConfigs
{
    /// <summary>
    /// Offers the running brand's environments, as its DependencyInjection hands them in, and
    /// registers the chosen one, pointed at this machine when FOOD_SERVER_URL is set.
    /// </summary>
    public class EnvironmentConfigsInjectionService : IEnvironmentConfigsInjectionService
    {
        private readonly IEnvironmentConfigsService[] _environments;

        public EnvironmentConfigsInjectionService(params IEnvironmentConfigsService[] environments) => _environments = environments;

        public IEnumerable<string> GetSupportedEnvironments() => _environments.Select(x => x.Environment);

        public void InjectEnvironmentConfigs(string currentEnvironment) =>
            DependencyService.RegisterSingleton(LocalServerEnvironmentConfigs.Wrap(_environments.Single(x => x.Environment == currentEnvironment)));
    }
}
