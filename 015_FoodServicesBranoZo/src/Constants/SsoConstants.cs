/*
 * Scheme and host that together make up the environment configs' SSO redirect URI.
 */
namespace Food.Services.BranoZo.Constants
{
    public static class SsoConstants
    {
        public const string SSO_CallbackScheme = "auth.com.branozo.mobile";
        public const string SSO_CallbackHost = "auth";
    }
}
