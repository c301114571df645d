/*
 * Opens a URI, given as text or as a Uri, through MAUI's Browser, defaulting to the external
 * browser; both methods are virtual so subclasses can override them.
 */
using Microsoft.Maui.ApplicationModel;

namespace JalbeRa.Services.Xamarin.Essentials.Implementations;
public class XamarijalbeRaBrowserService : IXamarijalbeRaBrowserService
{
    public virtual async Task OpenAsync(string uri, BrowserLaunchMode launchMode = BrowserLaunchMode.External)
    {
        await Browser.OpenAsync(uri, launchMode);
    }

    public virtual async Task OpenAsync(Uri uri, BrowserLaunchMode launchMode = BrowserLaunchMode.External)
    {
        await Browser.OpenAsync(uri, launchMode);
    }
}
