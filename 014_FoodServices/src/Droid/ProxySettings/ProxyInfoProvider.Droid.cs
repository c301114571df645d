/*
 * Builds a WebProxy from the JVM system properties that hold the HTTP proxy host and port, or
 * returns null.
 */
using System.Net;
using Food.Services;
using Food.Services.ProxySettings;

namespace Food.Services.Droid.ProxySettings
{
    public class ProxyInfoProvider : IProxyInfoProvider
    {
        private const string ProxyHostKey = "http.proxyHost";
        private const string ProxyPortKey = "http.proxyPort";

        public WebProxy GetProxySettings()
        {
            var proxyHost = Java.Lang.JavaSystem.GetProperty(ProxyHostKey);
            var proxyPort = Java.Lang.JavaSystem.GetProperty(ProxyPortKey);

            return !string.IsNullOrEmpty(proxyHost) && !string.IsNullOrEmpty(proxyPort)
                ? new WebProxy($"{proxyHost}:{proxyPort}")
                : null;
        }
    }
}
