using Xunit;

namespace Food.Tests.Resources;

/// <summary>
/// The tests that register services in MAUI's process-wide DependencyService (or read
/// FOOD_SERVER_URL) run one after another.
/// </summary>
[CollectionDefinition(Name, DisableParallelization = true)]
public class DependencyServiceCollection
{
    public const string Name = "DependencyService";
}
