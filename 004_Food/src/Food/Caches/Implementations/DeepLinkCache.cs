/*
 * Turns an incoming link into the path kept as the current app link, all inside the
 * exception-handling service. A null link clears the value, and a link that doesn't fit keeps the
 * earlier value.
 */
using Food.Services.AppConfigs;
using JalbeRa.Services;

namespace Food.Caches.Implementations;

public class DeepLinkCache : IDeepLinkCache
{
    private static IAppConfigsService _appConfigs => DependencyService.Get<IAppConfigsService>();

    private static IExceptionHandlingService _exceptionService => DependencyService.Get<IExceptionHandlingService>();

    public string? CurrentAppLink { get; private set; }

    public void SetCurrentAppLink(Uri? appLink)
    {
        _exceptionService
            .Handle(() =>
            {
                if (appLink is null)
                {
                    CurrentAppLink = null;
                    return;
                }

                var deepLinkDomainHost = _appConfigs.DeepLinkDomainHost.ToLowerInvariant();
                // The host only has to contain the configured domain, case-insensitively, so
                // subdomains pass. A bare "/" path gives one segment and is rejected.
                if (!appLink.Host.ToLowerInvariant().Contains(deepLinkDomainHost) || appLink.Segments.Length < 2)
                {
                    Console.WriteLine($"Received invalid or badly formatted deeplink \"{appLink}\"");
                    return;
                }

                CurrentAppLink = string.Join("", appLink.Segments.Skip(1));
            });
    }
}
