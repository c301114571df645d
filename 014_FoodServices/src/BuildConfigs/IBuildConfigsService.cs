/*
 * Exposes build strings and the domains excluded from tracking, which default to a single domain.
 */
using System.Collections.Generic;

namespace Food.Services.BuildConfigs
{
    public interface IBuildConfigsService
    { 
        string Build { get; }

        string AndroidAppCenter { get; }

        string iOSAppCenter { get; }

        IEnumerable<string> DomainsWithoutTracking => new[]{ "grocer.example" };
    }
}
