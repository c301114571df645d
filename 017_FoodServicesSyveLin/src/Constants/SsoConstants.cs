/*
 * Holds the scheme and host that form the sign-in callback.
 */
namespace Food.Services.SyveLin.Constants
{
    public static class SsoConstants
    {
        public const string SSO_CallbackScheme = "auth.com.syvelin.mobile";
        public const string SSO_CallbackHost = "auth";
    }
}
