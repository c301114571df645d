/*
 * Pre-production (PPR1) environment settings: service base URLs, account pages, image hosts, API
 * keys, SSO authority and scope values, and feature flags. Nearly every member is an expression
 * body, so each read builds a new Uri or array. Language-dependent URLs read the current
 * translate-service language at access time. The flags ask whichever IFeatureTogglesService is
 * registered, so both reflect state at the moment of the read. The SSO authorities combine the
 * hostname and tenant constants with a policy name.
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
    public class EnvironmentConfigsPPR1Service : IEnvironmentConfigsService
    {
        const string SSO_Tenant = "YOUR_QA_B2C_TENANT_ID";
        const string SSO_AzureADB2CHostname = "qa.auth.memberid.example";

        /// <summary>
        /// Both services are fetched from DependencyService on each access and are not cached.
        /// </summary>
        static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
        static IFeatureTogglesService _featureTogglesService => DependencyService.Get<IFeatureTogglesService>();

        public string Environment => "PPR1";

        public bool EnableCrashlytics => true;

        public Uri BiometricServerBaseUrl => new Uri("https://qa.api.memberid.example/biometrics/");

        public Uri DataServerBaseUrl => new Uri("https://www1-ppr1.valuemart.example/");

        public Uri ManageMyAccountUrl => new Uri($"https://qa.profile.memberid.example/{_translateService.Language.TwoLetterISOLanguageName}?banner_type=valuemart");

        /// <summary>
        /// The text-resource suffix sits between the language segment and the query string.
        /// </summary>
        public Uri DeleteMyAccountUrl => new Uri($"https://qa.profile.memberid.example/{_translateService.Language.TwoLetterISOLanguageName}{GenericTextResource.DeleteAccount_SsoUrlSuffix}?banner_type=valuemart");

        /// <summary>
        /// Taken from a text resource rather than a fixed string.
        /// </summary>
        public Uri MoreDortevikCouponsUrl => new Uri(OffersTextResource.ViewMoreDortevikCouponFrame_Url);

        public Uri WebsiteMaintenanceUri => new Uri("https://www.examplegrocer.example/10916614");

        public Uri AirMilesHowRedeemUri => new Uri($" https://www1-ppr.examplegrocer.example/{_translateService.Language.TwoLetterISOLanguageName}/airmiles");

        public Uri GenericImageServerBaseUrl => new Uri("https://www.branozo.example/");

        public Uri CouponsImageServerBaseUrl => new Uri("https://coupons.valuemart.example");

        public string ClientiOSApiKey => "YOUR_IOS_API_KEY";

        public string ClientAndroidApiKey => "YOUR_ANDROID_API_KEY";


        public Uri StorePickUpUri => new Uri("https://www.branozo.example/");

        public string SSO_ClientId => "YOUR_QA_SSO_CLIENT_ID";

        /// <summary>
        /// Matches the SsoConstants scheme and host joined by "://"; change both together.
        /// </summary>
        public string SSO_RedirectUri => "auth.com.branozo.mobile://auth";

        public string SSO_PolicyAuthentication => "b2c_1a_susi";

        public string SSO_AuthorityBase => $"https://{SSO_AzureADB2CHostname}/tfp/{SSO_Tenant}/{SSO_PolicyAuthentication}";

        public IEnumerable<string> SSO_Scopes => new[]
        {
            "openid",
            "offline_access",
            "https://examplegrocerb2cqa.onmicrosoft.example/valuemart-website/default_ecomm",
        };

        public string SSO_IOSKeyChainGroup => "com.examplegrocer.valuemart";

        public string SSO_BiometricPolicyAuthentication => "b2c_1a_bio";
        public string SSO_BiometricAuthorityBase => $"https://{SSO_AzureADB2CHostname}/tfp/{SSO_Tenant}/{SSO_BiometricPolicyAuthentication}";

        public IEnumerable<string> SSO_BiometricScopes => new[]
        {
            "offline_access",
            "openid",
            "https://examplegrocerb2cqa.onmicrosoft.example/b2c-api-biometrics/public"
        };

        public string CanadaPostApiKey => "YOUR_CANADA_POST_API_KEY";

        /// <summary>
        /// Each key string must match a key in the toggle dictionary; FeatureTogglesProdService
        /// defines all five keys used here.
        /// </summary>
        public bool EnableAds => _featureTogglesService.IsFeatureActivated("EnableAds");

        public bool EnableEcomm => _featureTogglesService.IsFeatureActivated("EnableEcomm");

        public bool EnableBiometry => _featureTogglesService.IsFeatureActivated("EnableBiometry");

        public bool EnableMaintenance => _featureTogglesService.IsFeatureActivated("EnableMaintenance");

        public bool DisableAirMiles => _featureTogglesService.IsFeatureActivated("DisableAirMiles");
    }
}
