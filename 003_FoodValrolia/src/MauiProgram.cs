using Food.Application.Services;
using Food.Application.Services.Providers;
using Food.Resources;
using Food.Resources.Extensions;
using Food.Services;
using Food.ViewState.Controls;
using Food.ViewStates.Controls.Container;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Logging;
using Microsoft.Maui.LifecycleEvents;
using JalbeRa;
using JalbeRa.Interfaces;
using JalbeRa.Services;
using JalbeRa.Services.Implementations;
using Plugin.Firebase.Analytics;
using Plugin.Firebase.Core.Platforms.Android;
using Plugin.Firebase.DynamicLinks;
using ZXing.Net.Maui.Controls;
using Microsoft.Maui.Controls.Maps;
using Food.Services.Implementations;

namespace Food.Valrolia;

public static class MauiProgram
{
    private static IFontAutoScalingService _fontScalingService => DependencyService.Get<IFontAutoScalingService>();

    public static MauiApp CreateMauiApp()
    {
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
                fonts.AddFontAwesomeIcons();
                fonts.AddMaterialAssets();
                fonts.AddMaterialIcons();
            })
            .UseBarcodeReader();

#if DEBUG
        builder.Logging.AddDebug();
#endif

        var mauiApp = builder.Build();

        Food.Dependency.DependencyInjection.Inject(builder.Services, mauiApp.Services);

        IocContainer.Container = mauiApp.Services;

        DependencyService.Register<IFileService, Food.Dal.FileStorage.Services.FileService>();
        DependencyService.Register<INetworkRequestWithHeadersService, NetworkRequestWithHeadersService>();
        DependencyService.Register<IDealsService, DealsService>();
        DependencyService.RegisterSingleton(mauiApp.Services.GetRequiredService<ISharedContainerResources>());
        DependencyService.RegisterSingleton(mauiApp.Services.GetRequiredService<IInitializationStringsProvider>());

        WeakReferenceMessenger.Default.Send(GeneralViewStateMessages.START_DOWNLOADING_QUOTES);

        DependencyInjection.Inject();

        return mauiApp;
    }

    #region Firebase
    private static MauiAppBuilder RegisterFirebaseServices(this MauiAppBuilder builder)
    {
        builder.ConfigureLifecycleEvents(events =>
        {
            events.AddAndroid(android => android.OnCreate((activity, _) =>
            {
                CrossFirebase.Initialize(activity);
                FirebaseAnalyticsImplementation.Initialize(activity);
            }));
        });

        builder.Services.AddSingleton<IFirebaseDynamicLinks>(_ => CrossFirebaseDynamicLinks.Current);
        builder.Services.AddSingleton<IFirebaseAnalytics>(_ => CrossFirebaseAnalytics.Current);
        return builder;
    }

    #endregion
}
