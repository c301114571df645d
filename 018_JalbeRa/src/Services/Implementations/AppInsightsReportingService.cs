/*
 * Reports exceptions to Application Insights through one static TelemetryClient that all instances
 * share. InitializeAppInsights has to run first, because the report methods use the client
 * directly, while SetUserId does nothing until then. Each report tracks the exception with an
 * "ExceptionType" property and flushes straight away. Any failure is swallowed by the catch,
 * including a client that was never created, so reports made before initialization are dropped
 * silently.
 */
using Microsoft.ApplicationInsights;
using Microsoft.ApplicationInsights.DataContracts;
using Microsoft.ApplicationInsights.Extensibility;
using Microsoft.Maui.Devices;
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Models;

namespace JalbeRa.Services.Implementations;

public class AppInsightsReportingService : IReportingErrorService
{
    private static TelemetryClient _telemetryClient;

    public static void InitializeAppInsights(string key, Dictionary<string, string> customProperties)
    {
        // The key argument is used as the connection string. Calling this again replaces the
        // shared client and its configuration.
        _telemetryClient = new(new TelemetryConfiguration() { ConnectionString = key });

        // Registers the initializer on this client's configuration only, so a client created by a
        // later initialization does not carry it over.
        _telemetryClient.TelemetryConfiguration.TelemetryInitializers.Add(new AppInsightsInitializerModel(customProperties));
    }

    public static void SetUserId(string userId)
    {
        if (_telemetryClient is not null)
        {
            // Later telemetry picks up this id from the client context. Before initialization the
            // call is ignored.
            _telemetryClient.Context.User.Id = userId;
        }
    }

    public async Task ReportAsync(Exception exception, ExceptionType exceptionType)
    {
        // The enum name becomes the property value, so ExceptionType.Crash is sent as "Crash".
        await ReportWithExtraInfoAsync(exception, exceptionType.ToString());
    }

    public async Task ReportAsync(Exception exception)
    {
        try
        {
            // This overload always labels the exception as Warning, whatever caused it.
            _telemetryClient.TrackException(exception, new Dictionary<string, string>() { { "ExceptionType", ExceptionType.Warning.ToString() } });

            if (DeviceInfo.Platform == DevicePlatform.iOS)
            {
                // On iOS the synchronous Flush is used instead of FlushAsync, as in
                // ReportWithExtraInfoAsync.
                _telemetryClient.Flush();
            }
            else
            {
                // CancellationToken.None lets the flush run to completion rather than being cut
                // short.
                await _telemetryClient.FlushAsync(CancellationToken.None);
            }
        }
        catch (Exception) { }
    }

    public async Task ReportWithExtraInfoAsync(Exception exception, string extraInfo)
    {
        try
        {
            _telemetryClient.TrackException(exception, new Dictionary<string, string>() { { "ExceptionType", extraInfo } });

            // Hack to fix "releaseAssertFlushedOrDead:obj != nil"
            if (DeviceInfo.Platform == DevicePlatform.iOS)
            {
                _telemetryClient.Flush();
            }
            else
            {
                // Uses CancellationToken.None so the flush is not cancelled partway.
                await _telemetryClient.FlushAsync(CancellationToken.None);
            }
        }
        catch (Exception) { }
    }
}
