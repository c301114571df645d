/*
 * Hands a URI string, a Uri or a file request to MAUI's Launcher so the platform opens it with a
 * matching app; each method only awaits the static call.
 */
using Microsoft.Maui.ApplicationModel;

namespace JalbeRa.Services.Xamarin.Essentials.Implementations;
public class XamarijalbeRaLauncherService : IXamarijalbeRaLauncherService
{
    public async Task OpenAsync(string uri)
    {
        await Launcher.OpenAsync(uri);
    }

    public async Task OpenAsync(Uri uri)
    {
        await Launcher.OpenAsync(uri);
    }

    public async Task OpenAsync(OpenFileRequest request)
    {
        await Launcher.OpenAsync(request);
    }
}
