/*
 * Lists the supported environment names and injects the configuration for the one chosen by name.
 */
using System.Collections.Generic;

namespace Food.Services.EnvironmentConfigs
{
    public interface IEnvironmentConfigsInjectionService
    {
        public IEnumerable<string> GetSupportedEnvironments();
        public void InjectEnvironmentConfigs(string currentEnvironment);
    }
}
