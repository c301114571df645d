#if ANDROID
using Android.Content;
using Android.Net;
using Microsoft.Maui.ApplicationModel;
#endif

namespace JalbeRa.Services.Implementations
{
    public class AccessAppSettingsService : IAccessAppSettingsService
    {
        public void OpenNotifications()
        {
#if ANDROID
            Intent intent = new Intent("android.settings.APP_NOTIFICATION_SETTINGS")
                .AddFlags(ActivityFlags.NewTask)
                .PutExtra("android.provider.extra.APP_PACKAGE", Platform.CurrentActivity.PackageName);

            Platform.CurrentActivity.StartActivity(intent);
#endif
        }

        public void OpenSettings()
        {
#if ANDROID
            var intent = new Intent();
            intent.SetAction("android.settings.APPLICATION_DETAILS_SETTINGS");
            var uri = Uri.FromParts("package", Platform.CurrentActivity.PackageName, null);
            intent.SetData(uri);
            Platform.CurrentActivity.StartActivity(intent);
#endif
        }
    }
}
