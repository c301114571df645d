using Food.Services.AlviRel;
using Food.Services.ProxySettings;
using Microsoft.Maui.Controls;

namespace Food.Services;

public static class DependencyInjection
{
    /// <summary>
    /// Registers the proxy and monitoring-key contracts with the MAUI dependency service (the
    /// Android proxy reader is left out of this build; see README).
    /// </summary>
    public static void Inject()
    {
        DependencyService.Register<IProxyInfoProvider, ProxyInfoProvider>();
        DependencyService.Register<IAlviRelConfig, Droid.AlviRel.AlviRelConfig>();
    }
}
