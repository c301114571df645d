using System;
using System.Collections.Generic;

namespace Food.Services.EnvironmentConfigs
{
    /// <summary>
    /// Points a brand's environment at this machine. When the FOOD_SERVER_URL setting holds an
    /// address (with its trailing slash), the data, web view, biometric, maintenance and image
    /// addresses are taken from it, and the sign-in's profile pages (manage, delete) are under its
    /// profile/ folder; every other value is the wrapped environment's.
    /// </summary>
    public class LocalServerEnvironmentConfigs : IEnvironmentConfigsService
    {
        public const string SettingName = "FOOD_SERVER_URL";

        private readonly IEnvironmentConfigsService _environment;
        private readonly string _server;

        public LocalServerEnvironmentConfigs(IEnvironmentConfigsService environment, Uri server)
        {
            _environment = environment;
            _server = server.AbsoluteUri;
        }

        /// <summary>
        /// The setting's address, or null when it is unset or not an absolute address.
        /// </summary>
        public static Uri ServerUrl =>
            Uri.TryCreate(System.Environment.GetEnvironmentVariable(SettingName), UriKind.Absolute, out var url) ? url : null;

        public static bool IsLocalServer => ServerUrl != null;

        /// <summary>
        /// The environment pointed at this machine when the setting is set, else the environment
        /// itself.
        /// </summary>
        public static IEnvironmentConfigsService Wrap(IEnvironmentConfigsService environment) =>
            ServerUrl is { } server ? new LocalServerEnvironmentConfigs(environment, server) : environment;

        public Uri DataServerBaseUrl => new(_server);
        public Uri WebViewsBaseUrl => new(_server);
        public Uri BiometricServerBaseUrl => new(_server + "biometrics/");
        public Uri WebsiteMaintenanceUri => new(_server + "maintenance");
        public Uri CouponsImageServerBaseUrl => new(_server + "images/");
        public Uri GenericImageServerBaseUrl => new(_server + "images/");

        public string Environment => _environment.Environment;
        public bool EnableCrashlytics => _environment.EnableCrashlytics;
        public string ClientiOSApiKey => _environment.ClientiOSApiKey;
        public string ClientAndroidApiKey => _environment.ClientAndroidApiKey;
        public Uri ManageMyAccountUrl => new(_server + "profile/" + _environment.ManageMyAccountUrl.PathAndQuery.TrimStart('/'));
        public Uri DeleteMyAccountUrl => new(_server + "profile/" + _environment.DeleteMyAccountUrl.PathAndQuery.TrimStart('/'));
        public Uri MoreDortevikCouponsUrl => _environment.MoreDortevikCouponsUrl;
        public Uri StorePickUpUri => _environment.StorePickUpUri;
        public Uri AirMilesHowRedeemUri => _environment.AirMilesHowRedeemUri;
        public bool EnableAnalytics => _environment.EnableAnalytics;
        public string SSO_RedirectUri => _environment.SSO_RedirectUri;
        public string SSO_ClientId => _environment.SSO_ClientId;
        public string SSO_AuthorityBase => _environment.SSO_AuthorityBase;
        public string SSO_PolicyAuthentication => _environment.SSO_PolicyAuthentication;
        public IEnumerable<string> SSO_Scopes => _environment.SSO_Scopes;
        public string SSO_IOSKeyChainGroup => _environment.SSO_IOSKeyChainGroup;
        public string SSO_BiometricPolicyAuthentication => _environment.SSO_BiometricPolicyAuthentication;
        public string SSO_BiometricAuthorityBase => _environment.SSO_BiometricAuthorityBase;
        public IEnumerable<string> SSO_BiometricScopes => _environment.SSO_BiometricScopes;
        public string CanadaPostApiKey => _environment.CanadaPostApiKey;
        public bool EnableAds => _environment.EnableAds;
        public bool EnableBiometry => _environment.EnableBiometry;
        public bool EnableEcomm => _environment.EnableEcomm;
        public bool EnableMaintenance => _environment.EnableMaintenance;
        public bool DisableAirMiles => _environment.DisableAirMiles;
    }
}
