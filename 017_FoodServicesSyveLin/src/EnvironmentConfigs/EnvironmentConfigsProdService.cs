/*
 * Supplies the production environment settings with the same members as the PPR1 class but
 * production hosts, keys and tenant. Some values, such as the environment name, data server URL,
 * client keys and pickup URL, are get-only auto-properties set once per instance, while the rest
 * are recomputed on each read. Language-dependent URLs and feature switches go through services
 * fetched from DependencyService at the moment of reading.
 */
using Food.Definitions.Enums;
using Food.Resources;
using Food.Services.EnvironmentConfigs;
using Microsoft.Maui.Controls;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Services;
using System;
using System.Collections.Generic;

namespace Food.Services.SyveLin.EnvironmentConfigs
{
    public class EnvironmentConfigsProdService : IEnvironmentConfigsService
    {
        private const string SSO_Tenant = "<sso-tenant-id>";
        private const string SSO_AzureADB2CHostname = "auth.loyaltyid.example";

        /// <summary>
        /// Initialized once when the instance is created, so repeated reads return the same string,
        /// and the Uri-valued auto-properties below likewise hand out one shared instance.
        /// </summary>
        public string Environment { get; } = "Prod";

        public bool EnableCrashlytics { get; } = true;

        public Uri BiometricServerBaseUrl => new("https://api.loyaltyid.example/biometrics/");

        public Uri DataServerBaseUrl { get; } = new("https://api2.discountgrocer.example/");

        /// <summary>
        /// The path depends on the current language; for example, English gives
        /// ".../en?banner_type=syvelin".
        /// </summary>
        public Uri ManageMyAccountUrl => new("https://profile.loyaltyid.example/" + _translateService.Language.TwoLetterISOLanguageName + "?banner_type=syvelin");

        /// <summary>
        /// Same layout as the PPR1 version: language code, then the delete suffix from the text
        /// resource, then the banner query.
        /// </summary>
        public Uri DeleteMyAccountUrl => new("https://profile.loyaltyid.example/" + _translateService.Language.TwoLetterISOLanguageName + GenericTextResource.DeleteAccount_SsoUrlSuffix + "?banner_type=syvelin");

        public Uri MoreDortevikCouponsUrl => new(OffersTextResource.ViewMoreDortevikCouponFrame_Url);

        public Uri WebsiteMaintenanceUri => new("https://www.grocer.example/10916614");

        public Uri AirMilesHowRedeemUri => new(" https://api2.grocer.example/" + _translateService.Language.TwoLetterISOLanguageName + "/airmiles");

        public Uri GenericImageServerBaseUrl => new("https://www.discountgrocer.example/");

        public Uri CouponsImageServerBaseUrl => new("https://coupons.grocer.example");

        public string ClientiOSApiKey { get; } = "<client-ios-api-key>";

        public string ClientAndroidApiKey { get; } = "<client-android-api-key>";

        public Uri StorePickUpUri { get; } = new("https://www.discountgrocer.example/");

        public string SSO_ClientId => "<sso-client-id>";

        public string SSO_RedirectUri => "auth.com.syvelin.mobile://auth";

        public string SSO_PolicyAuthentication => "b2c_1a_susi";

        /// <summary>
        /// Yields host/tfp/tenant/b2c_1a_susi from the production host and tenant; the redirect URI
        /// above is shared with PPR1 and must keep matching the callback constants.
        /// </summary>
        public string SSO_AuthorityBase => $"https://{SSO_AzureADB2CHostname}/tfp/{SSO_Tenant}/{SSO_PolicyAuthentication}";

        public IEnumerable<string> SSO_Scopes => new string[] { "openid", "offline_access", "https://grocerb2c.example/syvelin-website/default_ecomm" };

        public string SSO_IOSKeyChainGroup => "com.example.discountgrocer";

        public string SSO_BiometricPolicyAuthentication => "b2c_1a_bio";

        public string SSO_BiometricAuthorityBase => $"https://{SSO_AzureADB2CHostname}/tfp/{SSO_Tenant}/{SSO_BiometricPolicyAuthentication}";

        public IEnumerable<string> SSO_BiometricScopes => new string[] { "offline_access", "openid", "https://grocerb2c.example/b2c-api-biometrics/public" };

        public string CanadaPostApiKey => "<canada-post-api-key>";

        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
        /// <summary>
        /// Both lookups happen on every access, so the translation and toggle services must already
        /// be registered when a dependent property is read.
        /// </summary>
        private static IFeatureTogglesService _featureTogglesService => DependencyService.Get<IFeatureTogglesService>();

        /// <summary>
        /// The property name is the key passed to the toggle service, and these names match the
        /// keys FeatureTogglesProdService fills in, for example "EnableAds".
        /// </summary>
        public bool EnableAds => _featureTogglesService.IsFeatureActivated(nameof(EnableAds));
        public bool EnableEcomm => _featureTogglesService.IsFeatureActivated(nameof(EnableEcomm));
        public bool EnableBiometry => _featureTogglesService.IsFeatureActivated(nameof(EnableBiometry));
        public bool EnableMaintenance => _featureTogglesService.IsFeatureActivated(nameof(EnableMaintenance));
        public bool DisableAirMiles => _featureTogglesService.IsFeatureActivated(nameof(DisableAirMiles));
    }
}
