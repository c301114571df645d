/*
 * Overrides only the hosts, tenant, client id and server addresses of production; everything else,
 * such as the sign-in authorities and scope lists, is inherited and is rebuilt from these
 * overrides when read.
 */
using System;

namespace Food.Services.Valrolia.EnvironmentConfigs
{
    /// <summary>
    /// The pre-production (PPR1) environment: production's settings on the QA hosts and tenant.
    /// </summary>
    public class EnvironmentConfigsPPR1Service : EnvironmentConfigsProdService
    {
        /// <summary>
        /// The base builds both sign-in authorities from this tenant.
        /// </summary>
        protected override string SSO_Tenant => "YOUR_QA_B2C_TENANT_ID";
        protected override string SSO_AzureADB2CHostname => "qa.auth.memberid.example";
        protected override string ProfileHost => "qa.profile.memberid.example";
        protected override string ScopesHost => "examplegrocerb2cqa.onmicrosoft.example";

        public override string Environment => "PPR1";
        public override Uri BiometricServerBaseUrl => new("https://qa.api.memberid.example/biometrics/");
        /// <summary>
        /// Also moves AirMilesHowRedeemUri, which the base builds on DataServerBaseUrl.
        /// </summary>
        public override Uri DataServerBaseUrl => new("https://www1-ppr1.grocer.example/");
        public override Uri WebsiteMaintenanceUri => new("https://www1-ppr1.grocer.example/maintenance");
        public override Uri CouponsImageServerBaseUrl => new("https://coupons-ppr1.grocer.example");
        public override string SSO_ClientId => "YOUR_QA_SSO_CLIENT_ID";
    }
}
