/*
 * Hosts the MAUI app as the Android launcher activity and also receives https app links for the
 * host in the intent filter. OnCreate sets display settings, crash handlers, Firebase, MAUI
 * platform services and the AlviRel agent, then checks the launch intent for a link. Links
 * arriving later through OnNewIntent take the same path, and permission and activity results are
 * handed on to MAUI and MSAL.
 */
using Android.App;
using Android.Content;
using Android.Content.PM;
using Android.OS;
using Android.Runtime;
using Android.Views;
using AndroidX.AppCompat.App;
using AlviRel.Agent;
using Firebase;
using Microsoft.Identity.Client;
using Microsoft.Maui;
using Food.Services;
using Food.Services.AlviRel;
using static Microsoft.Maui.ApplicationModel.Platform;
using JalbeRa.Services.Implementations;
using JalbeRa.Definitions.Services;

namespace Food.BranoZo
{
    [Activity(Theme = "@style/CustomTheme.Splash", MainLauncher = true, LaunchMode = LaunchMode.SingleTop, ConfigurationChanges = ConfigChanges.ScreenSize | ConfigChanges.Orientation | ConfigChanges.UiMode | ConfigChanges.ScreenLayout | ConfigChanges.SmallestScreenSize | ConfigChanges.Density, ScreenOrientation = ScreenOrientation.FullSensor)]
    [IntentFilter(
            new[] { Intent.ActionView },
            Categories = new[] { Intent.ActionView, Intent.CategoryDefault, Intent.CategoryBrowsable },
            DataScheme = "https",
            DataHost = "branozo.example",
            DataPathPrefix = "/",
            AutoVerify = true)]
    public class MainActivity : MauiAppCompatActivity
    {
        // Holds the latest intent from OnNewIntent and stays null until then, so the first link
        // check falls back to the launching Intent.
        private Intent _intent;

        private static IDeepLinkService _deepLinkService => Microsoft.Maui.Controls.DependencyService.Get<IDeepLinkService>();

        protected override void OnCreate(Bundle savedInstanceState)
        {
            AppCompatDelegate.DefaultNightMode = AppCompatDelegate.ModeNightNo;
            // Runs before base.OnCreate so the adjusted metrics are in place before base setup.
            InitFontScale();
            base.OnCreate(savedInstanceState);
            // One handler instance is subscribed to the .NET domain, unobserved task, Android
            // environment and Java thread sources, so uncaught errors from each runtime reach the
            // same object.
            var handler = new AndroidUncaughtExceptionHandler();
            AppDomain.CurrentDomain.UnhandledException += handler.CurrentDomain_UnhandledException;
            TaskScheduler.UnobservedTaskException += handler.CurrentDomain_UnobservedTaskException;
            AndroidEnvironment.UnhandledExceptionRaiser += handler.AndroidEnvironment_UnhandledException;
            Java.Lang.Thread.DefaultUncaughtExceptionHandler = handler;

            FirebaseApp.InitializeApp(this);
            // Gives MAUI platform APIs this activity and its saved state, which permission
            // requests forwarded below depend on.
            Init(this, savedInstanceState);
            Instrumentation.InitWithConfiguration(AgentConfiguration.Create(Microsoft.Maui.Controls.DependencyService.Get<IAlviRelConfig>().AppKeyBranoZo));

            Window.SetSoftInputMode(SoftInput.AdjustPan);
            SendOnAppLinkReceived();
        }

        protected override void OnNewIntent(Intent intent)
        {
            base.OnNewIntent(intent);

            _intent = intent;
            SendOnAppLinkReceived();
        }

        private void SendOnAppLinkReceived()
        {
            _intent = _intent ?? Intent;
            var action = _intent.Action;
            var linkString = _intent.DataString;

            // Only VIEW intents with non-blank data are forwarded, so a plain launcher start is
            // ignored. The Application gets the link first, and the deep link service is asked to
            // navigate after that.
            if (Intent.ActionView == action && !string.IsNullOrWhiteSpace(linkString))
            {
                 Microsoft.Maui.Controls.Application.Current.SendOnAppLinkRequestReceived(new Uri(linkString));
                _deepLinkService.HandleAppLinkNavigation();
            }
        }

        public override void OnRequestPermissionsResult(int requestCode, string[] permissions, [GeneratedEnum] Android.Content.PM.Permission[] grantResults)
        {
            // MAUI gets the result first so its pending permission requests receive the user's
            // answer.
            Microsoft.Maui.ApplicationModel.Platform.OnRequestPermissionsResult(requestCode, permissions, grantResults);
            base.OnRequestPermissionsResult(requestCode, permissions, grantResults);
        }

        // The empty body skips the base implementation, so a back press takes no default action
        // here.
        public override void OnBackPressed()
        {
        }

        protected override void OnActivityResult(int requestCode, Android.App.Result resultCode, Intent data)
        {
            // Passes the result to MSAL so an interactive sign-in that returned to this activity
            // can complete.
            AuthenticationContinuationHelper.SetAuthenticationContinuationEventArgs(requestCode, resultCode, data);
            base.OnActivityResult(requestCode, resultCode, data);
        }

        // NOTE: Preventing font scaling within the app
        void InitFontScale()
        {
            var config = Resources?.Configuration;
            if (config == null || BaseContext?.Resources?.DisplayMetrics is null)
            {
                return;
            }

            // With FontScale 1, ScaledDensity equals Density; for example, Density 2.75 gives
            // ScaledDensity 2.75, so sp-sized text draws the same as dp.
            config.FontScale = 1;
            var metrics = BaseContext.Resources.DisplayMetrics;
            metrics.ScaledDensity = config.FontScale * metrics.Density;
            BaseContext.Resources.DisplayMetrics.SetTo(metrics);
        }
    }
}
