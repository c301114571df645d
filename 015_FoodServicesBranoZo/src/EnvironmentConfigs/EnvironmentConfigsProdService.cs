/*
 * Production environment settings, parallel to the PPR1 class: service base URLs, account pages,
 * image hosts, API keys, SSO authority and scope values, and feature flags. Environment,
 * EnableCrashlytics, DataServerBaseUrl, the client API keys and StorePickUpUri are auto-properties
 * set once per instance, while the other members are rebuilt on each read. The language-dependent
 * URLs and the five flags call DependencyService services at read time, so they follow the current
 * language and the registered toggle service. DependencyInjection.Inject creates two separate
 * instances of this class.
 */
using Food.Resources;
using Food.Services.EnvironmentConfigs;
using Microsoft.Maui.Controls;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Services;
using System;
using System.Collections.Generic;

namespace Food.Services.BranoZo.EnvironmentConfigs
{
    public class EnvironmentConfigsProdService : IEnvironmentConfigsService
    {
        const string SSO_Tenant = "YOUR_PROD_B2C_TENANT_ID";
        const string SSO_AzureADB2CHostname = "auth.memberid.example";

        /// <summary>
        /// Resolved on each access, so both services must be registered before any dependent member
        /// is read.
        /// </summary>
        static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
        static IFeatureTogglesService _featureTogglesService => DependencyService.Get<IFeatureTogglesService>();

        public string Environment { get; } = "Prod";

        public bool EnableCrashlytics { get; } = true;

        public Uri BiometricServerBaseUrl => new Uri("https://api.memberid.example/biometrics/");

        /// <summary>
        /// The language code forms the first path segment, for example "/fr?banner_type=branozo".
        /// </summary>
        public Uri ManageMyAccountUrl => new Uri($"https://profile.memberid.example/{_translateService.Language.TwoLetterISOLanguageName}?banner_type=branozo");

        public Uri DeleteMyAccountUrl => new Uri($"https://profile.memberid.example/{_translateService.Language.TwoLetterISOLanguageName}{GenericTextResource.DeleteAccount_SsoUrlSuffix}?banner_type=branozo");

        public Uri MoreDortevikCouponsUrl => new Uri(OffersTextResource.ViewMoreDortevikCouponFrame_Url);

        public Uri WebsiteMaintenanceUri => new Uri("https://www.examplegrocer.example/10870919");

        public Uri AirMilesHowRedeemUri => new Uri($" https://api2.examplegrocer.example/{_translateService.Language.TwoLetterISOLanguageName}/airmiles");

        public Uri GenericImageServerBaseUrl => new Uri("https://www.branozo.example/");

        public Uri CouponsImageServerBaseUrl => new Uri("https://coupons.branozo.example");

        /// <summary>
        /// A single Uri is created at construction and returned on every read.
        /// </summary>
        public Uri DataServerBaseUrl { get; } = new Uri("https://api3.branozo.example/");

        public string ClientiOSApiKey { get; } = "YOUR_IOS_API_KEY";

        public string ClientAndroidApiKey { get; } = "YOUR_ANDROID_API_KEY";


        public Uri StorePickUpUri { get; } = new Uri("https://www.branozo.example/");

        public string SSO_ClientId => "YOUR_PROD_SSO_CLIENT_ID";

        /// <summary>
        /// Equal to the SsoConstants scheme and host joined by "://"; change both together.
        /// </summary>
        public string SSO_RedirectUri => "auth.com.branozo.mobile://auth";

        public string SSO_PolicyAuthentication => "b2c_1a_susi";

        public string SSO_AuthorityBase => $"https://{SSO_AzureADB2CHostname}/tfp/{SSO_Tenant}/{SSO_PolicyAuthentication}";

        /// <summary>
        /// A fresh array is built on each read, so changing one result does not affect later reads.
        /// </summary>
        public IEnumerable<string> SSO_Scopes => new[]
        {
            "openid",
            "offline_access",
            "https://examplegrocerb2c.onmicrosoft.example/branozo-website/default_ecomm",
        };

        public string SSO_IOSKeyChainGroup => "com.examplegrocer.branozo";

        public string SSO_BiometricPolicyAuthentication => "b2c_1a_bio";
        public string SSO_BiometricAuthorityBase => $"https://{SSO_AzureADB2CHostname}/tfp/{SSO_Tenant}/{SSO_BiometricPolicyAuthentication}";

        public IEnumerable<string> SSO_BiometricScopes => new[]
        {
            "offline_access",
            "openid",
            "https://examplegrocerb2c.onmicrosoft.example/b2c-api-biometrics/public"
        };

        public string CanadaPostApiKey => "YOUR_CANADA_POST_API_KEY";

        /// <summary>
        /// Flag keys must match those set in FeatureTogglesProdService, which defines all five.
        /// </summary>
        public bool EnableAds => _featureTogglesService.IsFeatureActivated("EnableAds");

        public bool EnableEcomm => _featureTogglesService.IsFeatureActivated("EnableEcomm");

        public bool EnableBiometry => _featureTogglesService.IsFeatureActivated("EnableBiometry");

        public bool EnableMaintenance => _featureTogglesService.IsFeatureActivated("EnableMaintenance");

        public bool DisableAirMiles => _featureTogglesService.IsFeatureActivated("DisableAirMiles");
    }
}
