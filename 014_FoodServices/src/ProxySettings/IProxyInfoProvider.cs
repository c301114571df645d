/*
 * Declares a parameterless call that returns the proxy settings as a WebProxy.
 */
using System.Net;

namespace Food.Services.ProxySettings
{
    public interface IProxyInfoProvider
    {
        WebProxy GetProxySettings();
    }
}
