namespace Food.Services.Valrolia.Constants
{
    /// <summary>
    /// The sign-in callback the head's SsoCallbackActivity listens to.
    /// </summary>
    public static class SsoConstants
    {
        public const string SSO_CallbackScheme = "auth.com.valrolia.mobile";
        public const string SSO_CallbackHost = "auth";
    }
}
