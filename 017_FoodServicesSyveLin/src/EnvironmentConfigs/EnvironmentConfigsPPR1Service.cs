/*
 * Supplies the settings for the PPR1 environment: server base addresses, account and help page
 * URLs, client keys and sign-in settings, including authority URLs built from a shared host,
 * tenant and policy. Every property is recomputed on each read. As a result, the
 * language-dependent URLs follow the current translation language, and each Uri is a new instance.
 * Feature switches are not stored here but forwarded to whichever feature toggle service
 * DependencyService returns.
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
    public class EnvironmentConfigsPPR1Service : IEnvironmentConfigsService
    {
        private const string SSO_Tenant = "<sso-tenant-id-qa>";
        private const string SSO_AzureADB2CHostname = "qa.auth.loyaltyid.example";

        public string Environment => "PPR1";

        public bool EnableCrashlytics => true;

        public Uri BiometricServerBaseUrl => new("https://qa.api.loyaltyid.example/biometrics/");

        public Uri DataServerBaseUrl => new("https://www1-ppr1.discountgrocer.example/");

        /// <summary>
        /// The path depends on the current language, so the URL follows a language switch; for
        /// example, French gives ".../fr?banner_type=syvelin".
        /// </summary>
        public Uri ManageMyAccountUrl => new("https://qa.profile.loyaltyid.example/" + _translateService.Language.TwoLetterISOLanguageName + "?banner_type=syvelin");

        /// <summary>
        /// Built as the language code, then the delete suffix from the generic text resource, then
        /// the banner query, so for English the path starts with "en" followed by that suffix.
        /// </summary>
        public Uri DeleteMyAccountUrl => new("https://qa.profile.loyaltyid.example/" + _translateService.Language.TwoLetterISOLanguageName + GenericTextResource.DeleteAccount_SsoUrlSuffix + "?banner_type=syvelin");

        /// <summary>
        /// Taken from the offers text resource rather than built here, so it is the same value the
        /// production class returns.
        /// </summary>
        public Uri MoreDortevikCouponsUrl => new(OffersTextResource.ViewMoreDortevikCouponFrame_Url);

        public Uri WebsiteMaintenanceUri => new("https://www.grocer.example/10916614");

        public Uri AirMilesHowRedeemUri => new(" https://www1-ppr.grocer.example/" + _translateService.Language.TwoLetterISOLanguageName + "/airmiles");

        public Uri GenericImageServerBaseUrl => new("https://www.discountgrocer.example/");

        public Uri CouponsImageServerBaseUrl => new("https://coupons.discountgrocer.example");

        public string ClientiOSApiKey => "<client-ios-api-key-qa>";

        public string ClientAndroidApiKey => "<client-android-api-key-qa>";

        public Uri StorePickUpUri => new("https://www.discountgrocer.example/");

        public string SSO_ClientId => "<sso-client-id-qa>";

        /// <summary>
        /// Must match SsoConstants scheme and host ("auth.com.syvelin.mobile" + "auth") for the
        /// callback to be caught.
        /// </summary>
        public string SSO_RedirectUri => "auth.com.syvelin.mobile://auth";

        public string SSO_PolicyAuthentication => "b2c_1a_susi";

        /// <summary>
        /// Joins the host, the literal "tfp" segment, the tenant and the policy into
        /// host/tfp/tenant/b2c_1a_susi; the biometric authority below uses the same host and tenant
        /// with its own policy.
        /// </summary>
        public string SSO_AuthorityBase => $"https://{SSO_AzureADB2CHostname}/tfp/{SSO_Tenant}/{SSO_PolicyAuthentication}";

        /// <summary>
        /// A new array is returned on each read, and the last scope is environment specific,
        /// differing from the production list.
        /// </summary>
        public IEnumerable<string> SSO_Scopes => new string[] { "openid", "offline_access", "https://grocerb2cqa.example/syvelin-website/default_ecomm" };

        public string SSO_IOSKeyChainGroup => "com.example.discountgrocer";

        public string SSO_BiometricPolicyAuthentication => "b2c_1a_bio";

        public string SSO_BiometricAuthorityBase => $"https://{SSO_AzureADB2CHostname}/tfp/{SSO_Tenant}/{SSO_BiometricPolicyAuthentication}";

        public IEnumerable<string> SSO_BiometricScopes => new string[] { "offline_access", "openid", "https://grocerb2cqa.example/b2c-api-biometrics/public" };

        public string CanadaPostApiKey => "<canada-post-api-key-qa>";

        /// <summary>
        /// Resolved from DependencyService on every access, so a translation service must be
        /// registered before any language-dependent URL is read.
        /// </summary>
        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

        private static IFeatureTogglesService _featureTogglesService => DependencyService.Get<IFeatureTogglesService>();

        /// <summary>
        /// Each switch passes its own property name as the toggle key, so "EnableAds" must match a
        /// key in the toggle dictionary, and renaming a property changes the key it asks for.
        /// </summary>
        public bool EnableAds => _featureTogglesService.IsFeatureActivated(nameof(EnableAds));
        public bool EnableEcomm => _featureTogglesService.IsFeatureActivated(nameof(EnableEcomm));
        public bool EnableBiometry => _featureTogglesService.IsFeatureActivated(nameof(EnableBiometry));
        public bool EnableMaintenance => _featureTogglesService.IsFeatureActivated(nameof(EnableMaintenance));
        public bool DisableAirMiles => _featureTogglesService.IsFeatureActivated(nameof(DisableAirMiles));
    }
}
