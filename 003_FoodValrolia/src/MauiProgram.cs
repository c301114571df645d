using Food.Application.Services;
using Food.Resources;
using Food.Services;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Logging;
using JalbeRa;
using JalbeRa.Interfaces;
using JalbeRa.Services;
using JalbeRa.Services.Implementations;
using Plugin.Firebase.Analytics;
#if ANDROID
using Microsoft.Maui.LifecycleEvents;
using Plugin.Firebase.Core.Platforms.Android;
using Plugin.Firebase.DynamicLinks;
#endif
using ZXing.Net.Maui.Controls;
using Microsoft.Maui.Controls.Maps;
using Food.Services.Implementations;

namespace Food.Valrolia;

public static class MauiProgram
{
    private static IFontAutoScalingService _fontScalingService => DependencyService.Get<IFontAutoScalingService>();

    /// <param name="platform">Adds the platform's services before the app is built (Android's come with MAUI itself;
    /// a host without them hands them in here).</param>
    public static MauiApp CreateMauiApp(Action<MauiAppBuilder> platform = null)
    {
        // The shared registrations with Valrolia's services and resources come first: App, its pages and the font
        // set read them through DependencyService, the fonts already while the app is built.
        JalbeRa.DependencyInjection.Inject();
        Food.Services.DependencyInjection.Inject();
        Food.Services.Valrolia.DependencyInjection.Inject();
        Food.DependencyInjection.Inject();
        Food.Application.DependencyInjection.Inject();
        Food.CanadaPost.DependencyInjection.Inject();
        Food.Dal.FileStorage.DependencyInjection.Inject();
        Food.Gateway.APIClient.DependencyInjection.Inject();
        Food.Resources.DependencyInjection.Inject();
        Food.Resources.Valrolia.DependencyInjection.Inject();

        var builder = MauiApp.CreateBuilder();
        builder
             .UseMauiMaps()
            .UseMauiApp<App>()
            .RegisterFirebaseServices()
            .ConfigureFonts(fonts =>
            {
                fonts.AddFont("Roboto_Medium.ttf", "RobotoM");
                fonts.AddFont("Roboto_Regular.ttf", "Roboto");
                fonts.AddFont("UbuntuMedium.ttf", "UbuntuMedium");
                StaticResource.Fonts(fonts);
            })
            .UseBarcodeReader();

#if DEBUG
        builder.Logging.AddDebug();
#endif
        platform?.Invoke(builder);

        var mauiApp = builder.Build();

        DependencyInjection.Inject();

        return mauiApp;
    }

    #region Firebase
    private static MauiAppBuilder RegisterFirebaseServices(this MauiAppBuilder builder)
    {
#if ANDROID
        builder.ConfigureLifecycleEvents(events =>
        {
            events.AddAndroid(android => android.OnCreate((activity, _) =>
            {
                CrossFirebase.Initialize(activity);
                FirebaseAnalyticsImplementation.Initialize(activity);
            }));
        });

        builder.Services.AddSingleton<IFirebaseDynamicLinks>(_ => CrossFirebaseDynamicLinks.Current);
#endif
        builder.Services.AddSingleton<IFirebaseAnalytics>(_ => CrossFirebaseAnalytics.Current);
        return builder;
    }

    #endregion
}
