using Xunit;

namespace Food.Tests.Screens;

/// <summary>
/// The screens' tests share MAUI's DependencyService and Application.Current, so they run one after another.
/// </summary>
[CollectionDefinition(Name, DisableParallelization = true)]
public class ScreensCollection
{
    public const string Name = "Screens";
}
