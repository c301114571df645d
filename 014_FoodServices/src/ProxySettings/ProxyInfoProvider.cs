using System.Net;

namespace Food.Services.ProxySettings
{
    /// <summary>
    /// Outside Android there is no device proxy to read: the HTTP handler keeps the system default.
    /// </summary>
    public class ProxyInfoProvider : IProxyInfoProvider
    {
        public WebProxy GetProxySettings() => null;
    }
}
