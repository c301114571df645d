/*
 * Exported activity that receives the custom-scheme sign-in redirect and leaves handling of it to
 * MSAL's BrowserTabActivity.
 */
using Android.App;
using Android.Content;

namespace Food.Valrolia.Platforms.Android;


[Activity(Exported = true)]
[IntentFilter(new[] { Intent.ActionView },
    Categories = new[] { Intent.CategoryBrowsable, Intent.CategoryDefault },
    DataHost = "auth",
    DataScheme = "auth.com.valrolia.mobile")]
public class SsoCallbackActivity : Microsoft.Identity.Client.BrowserTabActivity
{
}
