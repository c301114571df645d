/*
 * Passes every URI through WithTrackingIfExternal before the base class opens it.
 */
using Food.Application.Extensions;
using JalbeRa.Services.Xamarin.Essentials.Implementations;

namespace JalbeRa.Services.Implementations;

public class BrowserService : XamarijalbeRaBrowserService
{
    /// <summary>
    /// The string is parsed into a Uri first, so a malformed string throws before anything opens.
    /// </summary>
    public override Task OpenAsync(string uri, BrowserLaunchMode launchMode = BrowserLaunchMode.External) =>
        OpenAsync(new Uri(uri), launchMode);

    public override Task OpenAsync(Uri uri, BrowserLaunchMode launchMode = BrowserLaunchMode.External) =>
        base.OpenAsync(uri.WithTrackingIfExternal(), launchMode);
}
