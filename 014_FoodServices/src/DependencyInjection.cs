using Food.Services.AlviRel;
using Food.Services.ProxySettings;
using Microsoft.Maui.Controls;

namespace Food.Services;

public static class DependencyInjection
{
    /// <summary>
    /// Registers the Android implementations of the proxy and monitoring-key contracts with the
    /// MAUI dependency service.
    /// </summary>
    public static void Inject()
    {
        DependencyService.Register<IProxyInfoProvider, Droid.ProxySettings.ProxyInfoProvider>();
        DependencyService.Register<IAlviRelConfig, Droid.AlviRel.AlviRelConfig>();
    }
}
