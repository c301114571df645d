using Food.Resources;
using Microsoft.Extensions.Logging;
using ZXing.Net.Maui.Controls;
using Microsoft.Maui.Controls.Maps;

namespace Food.BranoZo;

/// <summary>
/// Android's MainApplication builds the app here.
/// </summary>
public static class MauiProgram
{
    /// <param name="platform">Adds the platform's services before the app is built (Android's come with MAUI itself;
    /// a host without them hands them in here).</param>
    public static MauiApp CreateMauiApp(Action<MauiAppBuilder> platform = null)
    {
        // The registrations come first: App, its pages and the font set read them through DependencyService, the
        // fonts already while the app is built.
        ApplicationRegistry.RegisterDependencies();

        var builder = MauiApp.CreateBuilder();
        builder
            .UseMauiMaps()
            .UseMauiApp<App>()
            .ConfigureFonts(StaticResource.Fonts)
            .UseBarcodeReader();

#if DEBUG
        builder.Logging.AddDebug();
#endif
        platform?.Invoke(builder);

        return builder.Build();
    }
}
