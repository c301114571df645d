/*
 * Main Android activity that starts the app and turns incoming web links into in-app navigation.
 * On creation it pins the font scale, forces light mode and routes three .NET and Android crash
 * events, plus the Java default handler, into one shared exception handler and crash tracking. It
 * then initialises Firebase and handles the launch intent's link. Later links arrive through
 * OnNewIntent, which stores the intent before the same SendOnAppLinkReceived step logs UTM fields
 * and forwards the URI to MAUI and the deep link service. Permission and activity results go to
 * MAUI and MSAL, and the back key is swallowed.
 */
using Android.App;
using Android.OS;
using Android.Runtime;
using Food.Services;
using JalbeRa.Services;
using AndroidIntent = Android.Content.Intent;
using Uri = System.Uri;
using KeyboardMode = Android.Views.SoftInput;
using AndroidX.AppCompat.App;
using JalbeRa.Services.Implementations;
using Plugin.Firebase.Core.Platforms.Android;

namespace Food.Valrolia;

// SingleTask keeps one instance, so links arriving while it runs come through OnNewIntent rather
// than a new activity. The listed configuration changes are handled without recreating the
// activity. The three intent filters below differ only in host and share the same path prefix
// list; AutoVerify asks Android to verify the app links for each host.
[Activity
    (
    Theme = "@style/CustomTheme.Splash",
    ConfigurationChanges = Android.Content.PM.ConfigChanges.ScreenSize | Android.Content.PM.ConfigChanges.Orientation | Android.Content.PM.ConfigChanges.UiMode | Android.Content.PM.ConfigChanges.ScreenLayout | Android.Content.PM.ConfigChanges.SmallestScreenSize | Android.Content.PM.ConfigChanges.Density,
    Exported = true,
    MainLauncher = true,
    LaunchMode = Android.Content.PM.LaunchMode.SingleTask,
    ScreenOrientation = Android.Content.PM.ScreenOrientation.Portrait
    )
]
#region Android shortcuts and registry for deeplink
[IntentFilter
(
    new string[] { Android.Content.Intent.ActionView },
    Categories = new string[] { Android.Content.Intent.CategoryBrowsable, Android.Content.Intent.CategoryDefault },
    DataScheme = "https",
    DataHost = "www.grocer.example",
    DataPathPrefixes = new[]
    {
        "/accueil",
        "/en/home",
        "/circulaire",
        "/en/flyer",
        "/coupons",
        "/en/coupons",
        "/mon-compte/mes-favoris",
        "/en/my-account/my-favourites",
        "/mon-compte/apercu-compte",
        "/en/my-account/account-overview",
        "/mon-compte/mon-profil-valrolia",
        "/en/my-account/my-valrolia-profile",
        "/trouver-une-epicerie",
        "/en/find-a-grocery",
        "/mon-compte/mes-cartes-dortevik",
        "/en/my-account/my-dortevik-cards",
        "/epicerie-en-ligne/circulaire",
        "/en/online-grocery/flyer",
        "/mon-panier",
        "/en/my-cart",
        "/epicerie-en-ligne/allees/fruits-et-legumes",
        "/en/online-grocery/aisles/fruits-vegetables",
        "/epicerie-en-ligne/allees/produits-laitiers-et-oeufs",
        "/en/online-grocery/aisles/dairy-eggs",
        "/epicerie-en-ligne/allees/garde-manger",
        "/en/online-grocery/aisles/pantry",
        "/epicerie-en-ligne/allees/plats-cuisines",
        "/en/online-grocery/aisles/cooked-meals",
        "/epicerie-en-ligne/allees/format-economique",
        "/en/online-grocery/aisles/value-pack",
        "/epicerie-en-ligne/allees/bieres-et-vins",
        "/en/online-grocery/aisles/beer-wine",
        "/epicerie-en-ligne/allees/viandes-et-volailles",
        "/en/online-grocery/aisles/meat-poultry"
    },
    AutoVerify = true
)]

[IntentFilter
(
    new string[] { Android.Content.Intent.ActionView },
    Categories = new string[] { Android.Content.Intent.CategoryBrowsable, Android.Content.Intent.CategoryDefault },
    DataScheme = "https",
    DataHost = "www1-int4.grocer.example",
    DataPathPrefixes = new[]
    {
        "/accueil",
        "/en/home",
        "/circulaire",
        "/en/flyer",
        "/coupons",
        "/en/coupons",
        "/mon-compte/mes-favoris",
        "/en/my-account/my-favourites",
        "/mon-compte/apercu-compte",
        "/en/my-account/account-overview",
        "/mon-compte/mon-profil-valrolia",
        "/en/my-account/my-valrolia-profile",
        "/trouver-une-epicerie",
        "/en/find-a-grocery",
        "/mon-compte/mes-cartes-dortevik",
        "/en/my-account/my-dortevik-cards",
        "/epicerie-en-ligne/circulaire",
        "/en/online-grocery/flyer",
        "/mon-panier",
        "/en/my-cart",
        "/epicerie-en-ligne/allees/fruits-et-legumes",
        "/en/online-grocery/aisles/fruits-vegetables",
        "/epicerie-en-ligne/allees/produits-laitiers-et-oeufs",
        "/en/online-grocery/aisles/dairy-eggs",
        "/epicerie-en-ligne/allees/garde-manger",
        "/en/online-grocery/aisles/pantry",
        "/epicerie-en-ligne/allees/plats-cuisines",
        "/en/online-grocery/aisles/cooked-meals",
        "/epicerie-en-ligne/allees/format-economique",
        "/en/online-grocery/aisles/value-pack",
        "/epicerie-en-ligne/allees/bieres-et-vins",
        "/en/online-grocery/aisles/beer-wine",
        "/epicerie-en-ligne/allees/viandes-et-volailles",
        "/en/online-grocery/aisles/meat-poultry"
    },
    AutoVerify = true
)]

[IntentFilter
(
    new string[] { Android.Content.Intent.ActionView },
    Categories = new string[] { Android.Content.Intent.CategoryBrowsable, Android.Content.Intent.CategoryDefault },
    DataScheme = "https",
    DataHost = "www1-ppr3.grocer.example",
    DataPathPrefixes = new[]
    {
        "/accueil",
        "/en/home",
        "/circulaire",
        "/en/flyer",
        "/coupons",
        "/en/coupons",
        "/mon-compte/mes-favoris",
        "/en/my-account/my-favourites",
        "/mon-compte/apercu-compte",
        "/en/my-account/account-overview",
        "/mon-compte/mon-profil-valrolia",
        "/en/my-account/my-valrolia-profile",
        "/trouver-une-epicerie",
        "/en/find-a-grocery",
        "/mon-compte/mes-cartes-dortevik",
        "/en/my-account/my-dortevik-cards",
        "/epicerie-en-ligne/circulaire",
        "/en/online-grocery/flyer",
        "/mon-panier",
        "/en/my-cart",
        "/epicerie-en-ligne/allees/fruits-et-legumes",
        "/en/online-grocery/aisles/fruits-vegetables",
        "/epicerie-en-ligne/allees/produits-laitiers-et-oeufs",
        "/en/online-grocery/aisles/dairy-eggs",
        "/epicerie-en-ligne/allees/garde-manger",
        "/en/online-grocery/aisles/pantry",
        "/epicerie-en-ligne/allees/plats-cuisines",
        "/en/online-grocery/aisles/cooked-meals",
        "/epicerie-en-ligne/allees/format-economique",
        "/en/online-grocery/aisles/value-pack",
        "/epicerie-en-ligne/allees/bieres-et-vins",
        "/en/online-grocery/aisles/beer-wine",
        "/epicerie-en-ligne/allees/viandes-et-volailles",
        "/en/online-grocery/aisles/meat-poultry"
    },
    AutoVerify = true
)]

#endregion
public class MainActivity : MauiAppCompatActivity
{
    // Latest intent received through OnNewIntent. It is null until then, and SendOnAppLinkReceived
    // falls back to the activity's launch Intent.
    AndroidIntent _intent;

    // These services are resolved through DependencyService on each access, so they must be
    // registered before the first call that uses them.
    static IDeepLinkService _deepLinkService => DependencyService.Get<IDeepLinkService>();
    static IExceptionHandlingService _exceptionHandlingService => DependencyService.Get<IExceptionHandlingService>();

    static Food.Application.Services.IPerformanceTrackingService _performanceTrackingService => DependencyService.Get<Food.Application.Services.IPerformanceTrackingService>();

    // InitFontScale runs before base.OnCreate, so the adjusted configuration and display metrics
    // are already in place when the base class sets up its content.
    protected override void OnCreate(Bundle savedInstanceState)
    {
        InitFontScale();
        // Forces light mode for the whole app, whatever the system theme.
        AppCompatDelegate.DefaultNightMode = AppCompatDelegate.ModeNightNo;
        base.OnCreate(savedInstanceState);

        // One handler instance serves all three event hooks below and also the Java default
        // handler.
        var exceptionHandler = new UncaughtExceptionHandler();

        AppDomain.CurrentDomain.UnhandledException += (sender, e) =>
        {
            exceptionHandler.CurrentDomain_UnhandledException(sender, e);
            // The crash name is the exception's type, or the thrown object's type when it is not
            // an Exception. For example, a thrown System.String object is recorded as
            // "System.String".
            _performanceTrackingService.TrackCrash(e.ExceptionObject is System.Exception ex ? ex.GetType().ToString() : e.ExceptionObject.GetType().ToString());
        };

        System.Threading.Tasks.TaskScheduler.UnobservedTaskException += (sender, e) =>
        {
            exceptionHandler.CurrentDomain_UnobservedTaskException(sender, e); 
            _performanceTrackingService.TrackCrash(e.Exception.GetType().ToString());
        };

        Android.Runtime.AndroidEnvironment.UnhandledExceptionRaiser += (sender, e) =>
        {
            exceptionHandler.AndroidEnvironment_UnhandledException(sender, e);
            _performanceTrackingService.TrackCrash(e.Exception.GetType().ToString());
        };

        // Covers uncaught exceptions on Java threads, which the .NET events above do not see.
        Java.Lang.Thread.DefaultUncaughtExceptionHandler = exceptionHandler;

        CrossFirebase.Initialize(this);
        // The window resizes when the soft keyboard opens, so content is pushed up rather than
        // covered.
        Window?.SetSoftInputMode(KeyboardMode.AdjustResize);

        // Handles a link that launched the app cold.
        SendOnAppLinkReceived();
    }

    // With SingleTask, a link tapped while the activity exists arrives here. Storing it in _intent
    // makes SendOnAppLinkReceived read this intent instead of the original launch Intent.
    protected override void OnNewIntent(AndroidIntent? intent)
    {
        base.OnNewIntent(intent);

        _intent = intent;

        SendOnAppLinkReceived();
    }

    // Acts when the intent is ACTION_VIEW or carries non-blank data. For a link ending in
    // /en/flyer?utm_source=mail, it logs deeplink_utm with utm_source "mail" and empty
    // utm_campaign and utm_medium. It then hands the URI to MAUI's app-link handling and asks the
    // deep link service to navigate.
    private void SendOnAppLinkReceived()
    {
        // On the first call this uses the launch Intent. Once an intent is stored, it stays in use
        // until OnNewIntent replaces it.
        _intent = _intent ?? Intent;
        var action = _intent.Action;
        var dataString = _intent.DataString;
        if (AndroidIntent.ActionView == action || !string.IsNullOrWhiteSpace(dataString))
        {
            var attributes = new Dictionary<string, object>
            {
                { "utm_source", _intent.Data.GetQueryParameter("utm_source") ?? string.Empty  },
                { "utm_campaign", _intent.Data.GetQueryParameter("utm_campaign") ?? string.Empty  },
                { "utm_medium", _intent.Data.GetQueryParameter("utm_medium") ?? string.Empty  }
            };
            Plugin.Firebase.Analytics.CrossFirebaseAnalytics.Current.LogEvent("deeplink_utm", attributes);

            Microsoft.Maui.Controls.Application.Current.SendOnAppLinkRequestReceived(new Uri(dataString));
            _deepLinkService.HandleAppLinkNavigation();
        }
    }

    // Passes permission results to MAUI's platform layer so that permission requests it is waiting
    // on can complete.
    public override void OnRequestPermissionsResult(int requestCode, string[] permissions, [GeneratedEnum] Android.Content.PM.Permission[] grantResults)
    {
        Microsoft.Maui.ApplicationModel.Platform.OnRequestPermissionsResult(requestCode, permissions, grantResults);
        base.OnRequestPermissionsResult(requestCode, permissions, grantResults);
    }

    // base.OnBackPressed is never called, so the default back handling does not run.
    public override void OnBackPressed()
    {
        //disable applying back pressed
    }

    // Hands the result of a sign-in activity to MSAL so that an interactive login it started can
    // complete.
    protected override void OnActivityResult(int requestCode, Result resultCode, AndroidIntent data)
    {
        Microsoft.Identity.Client.AuthenticationContinuationHelper.SetAuthenticationContinuationEventArgs(requestCode, resultCode, data);
        base.OnActivityResult(requestCode, resultCode, data);
    }

    // Pins text to the default size whatever the user's system setting. FontScale is set to 1, and
    // ScaledDensity is recomputed as 1 × Density; for example, a density of 2.75 gives a scaled
    // density of 2.75. It returns without changes when the configuration or display metrics are
    // null, and any exception goes through the exception handling service.
    private void InitFontScale() => _exceptionHandlingService.Handle(() =>
    {
        var configuration = Resources?.Configuration;
        if (configuration == null || BaseContext?.Resources?.DisplayMetrics == null)
            return;

        configuration.FontScale = 1f;
        configuration.FontWeightAdjustment = 1;

        var display = BaseContext.Resources.DisplayMetrics;
        display.ScaledDensity = configuration.FontScale * display.Density;
        BaseContext.Resources.DisplayMetrics.SetTo(display);
    });
}
