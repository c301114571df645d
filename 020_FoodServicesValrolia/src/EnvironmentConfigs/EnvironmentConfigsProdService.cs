/*
 * Holds Valrolia's production endpoints, keys, sign-in settings and feature flags as read-only
 * properties computed on each read, so nothing is cached. Sign-in authorities and scopes are
 * composed from the protected virtual hosts and tenant, and several addresses from the current
 * language. A subclass that overrides those members therefore changes every value built on them.
 * The Enable and Disable flags are looked up in the feature toggles service each time they are
 * read.
 */
using System;
using System.Collections.Generic;
using Food.Resources;
using Food.Services.EnvironmentConfigs;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Services;
using Microsoft.Maui.Controls;

namespace Food.Services.Valrolia.EnvironmentConfigs
{
    /// <summary>
    /// Production addresses, keys and sign-in settings. The virtual members are the ones the PPR1
    /// environment changes.
    /// </summary>
    public class EnvironmentConfigsProdService : IEnvironmentConfigsService
    {
        protected virtual string SSO_Tenant => "YOUR_PROD_B2C_TENANT_ID";
        protected virtual string SSO_AzureADB2CHostname => "auth.memberid.example";
        protected virtual string ProfileHost => "profile.memberid.example";
        protected virtual string ScopesHost => "examplegrocerb2c.onmicrosoft.example";

        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
        private static IFeatureTogglesService _featureTogglesService => DependencyService.Get<IFeatureTogglesService>();
        /// <summary>
        /// Two-letter code of the current language, e.g. French gives fr; it is read on each access
        /// so the account addresses follow a language change.
        /// </summary>
        private static string Language => _translateService.Language.TwoLetterISOLanguageName;

        public virtual string Environment => "Prod";
        public bool EnableCrashlytics => true;
        public virtual Uri BiometricServerBaseUrl => new("https://api.memberid.example/biometrics/");
        public virtual Uri DataServerBaseUrl => new("https://www.grocer.example/");
        public Uri ManageMyAccountUrl => new($"https://{ProfileHost}/{Language}?banner_type=valrolia");
        /// <summary>
        /// The path between the language and the query comes from a text resource, so it can differ
        /// per language.
        /// </summary>
        public Uri DeleteMyAccountUrl => new($"https://{ProfileHost}/{Language}{GenericTextResource.DeleteAccount_SsoUrlSuffix}?banner_type=valrolia");
        public Uri MoreDortevikCouponsUrl => new(OffersTextResource.ViewMoreDortevikCouponFrame_Url);
        public virtual Uri WebsiteMaintenanceUri => new("https://www.grocer.example/maintenance");
        /// <summary>
        /// Resolved against DataServerBaseUrl; that address's trailing slash makes the language
        /// path append to it instead of replacing a last segment, and PPR1's override carries
        /// through.
        /// </summary>
        public Uri AirMilesHowRedeemUri => new(DataServerBaseUrl, $"{Language}/airmiles");
        public Uri GenericImageServerBaseUrl => new("https://www.grocer.example/");
        public virtual Uri CouponsImageServerBaseUrl => new("https://coupons.grocer.example");
        public string ClientiOSApiKey => "YOUR_IOS_API_KEY";
        public string ClientAndroidApiKey => "YOUR_ANDROID_API_KEY";
        public Uri StorePickUpUri => new("https://www.grocer.example/");

        public virtual string SSO_ClientId => "YOUR_PROD_SSO_CLIENT_ID";
        /// <summary>
        /// Matches SsoConstants' scheme and host, which the head's callback activity listens to.
        /// </summary>
        public string SSO_RedirectUri => "auth.com.valrolia.mobile://auth";
        public string SSO_PolicyAuthentication => "b2c_1a_susi";
        /// <summary>
        /// Hostname, tenant and policy are joined into the authority path, so overriding the
        /// hostname or tenant moves it.
        /// </summary>
        public string SSO_AuthorityBase => $"https://{SSO_AzureADB2CHostname}/tfp/{SSO_Tenant}/{SSO_PolicyAuthentication}";
        public IEnumerable<string> SSO_Scopes => new[] { "openid", "offline_access", $"https://{ScopesHost}/valrolia-website/default_ecomm" };
        public string SSO_IOSKeyChainGroup => "com.examplegrocer.valrolia";
        public string SSO_BiometricPolicyAuthentication => "b2c_1a_bio";
        public string SSO_BiometricAuthorityBase => $"https://{SSO_AzureADB2CHostname}/tfp/{SSO_Tenant}/{SSO_BiometricPolicyAuthentication}";
        public IEnumerable<string> SSO_BiometricScopes => new[] { "offline_access", "openid", $"https://{ScopesHost}/b2c-api-biometrics/public" };

        public string CanadaPostApiKey => "YOUR_CANADA_POST_API_KEY";

        /// <summary>
        /// Each flag asks the toggles service by its own property name, so that name must match the
        /// toggle's key; DisableAirMiles is true when its toggle is on.
        /// </summary>
        public bool EnableAds => _featureTogglesService.IsFeatureActivated(nameof(EnableAds));
        public bool EnableEcomm => _featureTogglesService.IsFeatureActivated(nameof(EnableEcomm));
        public bool EnableBiometry => _featureTogglesService.IsFeatureActivated(nameof(EnableBiometry));
        public bool EnableMaintenance => _featureTogglesService.IsFeatureActivated(nameof(EnableMaintenance));
        public bool DisableAirMiles => _featureTogglesService.IsFeatureActivated(nameof(DisableAirMiles));
    }
}
