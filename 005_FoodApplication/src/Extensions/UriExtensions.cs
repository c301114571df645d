/*
 * Adds tracking query parameters to links whose host is not in the build configuration's
 * DomainsWithoutTracking, and offers string forms of the result.
 */
using Flurl;
using JalbeRa.Extensions;
using System;
using System.Linq;
using static Microsoft.Maui.Controls.DependencyService;
using Food.Services.BuildConfigs;
using Food.Services.AppConfigs;

namespace Food.Application.Extensions;

public static class UriExtensions
{
    /// <summary>
    /// Unlike _config, this field is resolved once when the class is first initialized, so the
    /// service must be registered before any method here runs.
    /// </summary>
    private static IAppConfigsService _appConfigsService = Get<IAppConfigsService>();
    private static IBuildConfigsService _config => Get<IBuildConfigsService>();

    #region public methods
    public static Uri WithTrackingIfExternal(this string source)
        => new Uri(source).WithTrackingIfExternal();

    public static Uri WithTrackingIfExternal(this Uri source)
    {
        // The host is matched as given by Uri.Host, so a subdomain counts as a different host from
        // its parent domain.
        if (_config.DomainsWithoutTracking.Contains(source.Host))
        {
            return source;
        }

        // Flurl's SetQueryParam replaces an existing utm_source or utm_medium value rather than
        // adding a second one.
        return source
            .SetQueryParam("utm_source", _appConfigsService.UtmSource)
            .SetQueryParam("utm_medium", "referral")
            .ToUri();
    }

    public static string ForTrackingIfExternal(this Uri source) => source.WithTrackingIfExternal().AbsoluteUri.TruncateWithEllipsis(100);
    public static string ToSecureUri(this string source) => source.Replace("http://", "https://");
    #endregion public methods
}
