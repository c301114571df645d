/*
 * Describes per-environment settings: server base URLs, API keys, web page URIs, single sign-on
 * parameters for standard and biometric sign-in, and feature switches. Two members have default
 * implementations, so implementers supply only the rest.
 */
using System;
using System.Collections.Generic;

namespace Food.Services.EnvironmentConfigs
{
    public interface IEnvironmentConfigsService
    {
        string Environment { get; }
        bool EnableCrashlytics { get; }
        Uri DataServerBaseUrl { get; }
        Uri BiometricServerBaseUrl { get; }
        Uri GenericImageServerBaseUrl { get; }
        Uri CouponsImageServerBaseUrl { get; }
        string ClientiOSApiKey { get; }
        string ClientAndroidApiKey { get; }
        Uri ManageMyAccountUrl { get; }
        Uri DeleteMyAccountUrl { get; }
        Uri MoreDortevikCouponsUrl { get; }
        
        /// <summary>
        /// Defaults to the data server base URL, so web views use that host unless an implementer
        /// overrides this.
        /// </summary>
        Uri WebViewsBaseUrl => DataServerBaseUrl;
        Uri StorePickUpUri { get; }
        Uri WebsiteMaintenanceUri { get; }
        Uri AirMilesHowRedeemUri { get; }
        /// <summary>
        /// Defaults to true for any implementer that does not override it.
        /// </summary>
        bool EnableAnalytics => true;

        string SSO_RedirectUri { get; }
        string SSO_ClientId { get; }
        string SSO_AuthorityBase { get; }
        string SSO_PolicyAuthentication { get; }
        IEnumerable<string> SSO_Scopes { get; }
        string SSO_IOSKeyChainGroup { get; }

        string SSO_BiometricPolicyAuthentication { get; }
        string SSO_BiometricAuthorityBase { get; }
        IEnumerable<string> SSO_BiometricScopes { get; }

        string CanadaPostApiKey { get; }

        bool EnableAds { get; }
        bool EnableBiometry { get; }
        bool EnableEcomm { get; }
        bool EnableMaintenance { get; }
        bool DisableAirMiles { get; }
    }
}
