using Microsoft.ApplicationInsights.Channel;
using Microsoft.ApplicationInsights.DataContracts;
using Microsoft.ApplicationInsights.Extensibility;

namespace JalbeRa.Definitions.Models;

/// <summary>
/// Adds the app's custom properties to every telemetry item sent; a property the item already has
/// keeps its own value.
/// </summary>
public class AppInsightsInitializerModel : ITelemetryInitializer
{
    private readonly Dictionary<string, string> _customProperties;

    public AppInsightsInitializerModel(Dictionary<string, string> customProperties)
    {
        _customProperties = customProperties ?? new();
    }

    public void Initialize(ITelemetry telemetry)
    {
        if (telemetry is not ISupportProperties withProperties)
            return;
        foreach (var (key, value) in _customProperties)
            withProperties.Properties.TryAdd(key, value);
    }
}
