/*
 * Registers the app's service and cache implementations with the .NET MAUI DependencyService,
 * which App and other code later resolve with DependencyService.Get.
 */
using Food.Application.Caches.Implementations;
using Food.Caches;
using Food.Caches.Implementations;
using Food.Services;
using Food.Services.Implementations;
using JalbeRa.Services;
using JalbeRa.Services.Implementations;

namespace Food
{
    public static class DependencyInjection
    {
        public static void Inject()
        {
            Microsoft.Maui.Controls.DependencyService.Register<IWebViewService, WebViewService>();
            Microsoft.Maui.Controls.DependencyService.Register<ICryptographyService, EcCryptographyService>();
            Microsoft.Maui.Controls.DependencyService.Register<IDeepLinkService, DeepLinkService>();

            Microsoft.Maui.Controls.DependencyService.Register<IDeepLinkCache, DeepLinkCache>();
            Microsoft.Maui.Controls.DependencyService.Register<IToastNotificationService, ToastNotificationService>();

            // One UserCache instance is registered under both interfaces, so the gateway user
            // context and IUserCache share the same state.
            var userCache = new UserCache();
            Microsoft.Maui.Controls.DependencyService.RegisterSingleton<Definitions.Gateways.IAppGatewayUserContext>(userCache);
            Microsoft.Maui.Controls.DependencyService.RegisterSingleton<Application.Caches.IUserCache>(userCache);
        }
    }
}
