/*
 * Android activity that catches the sign-in redirect matching the intent filter and passes it to
 * MSAL's BrowserTabActivity.
 */
using Android.App;
using Android.Content;
using Microsoft.Identity.Client;

namespace Food.BranoZo.Platforms.Android;


/// <summary>
/// Exported must be true so the browser, a separate app, can deliver the redirect intent here.
/// </summary>
[Activity(Exported = true)]
[IntentFilter(
    new[] { Intent.ActionView },
    Categories = new[] { Intent.CategoryBrowsable, Intent.CategoryDefault },
    DataHost = "auth", DataScheme = "auth.com.branozo.mobile")]
public class SsoCallbackActivity : BrowserTabActivity
{
}
