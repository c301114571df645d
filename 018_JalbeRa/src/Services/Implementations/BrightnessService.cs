#if ANDROID
using Android.Provider;
using Android.Views;
#endif
#if ANDROID || IOS
using Microsoft.Maui.ApplicationModel;
#endif

namespace JalbeRa.Services.Implementations
{
    public class BrightnessService : IBrightnessService
    {
        public void RestoreBrightness()
        {
#if ANDROID
            var attributes = Platform.CurrentActivity.Window.Attributes;

            attributes.ScreenBrightness = WindowManagerLayoutParams.BrightnessOverrideNone;
            Platform.CurrentActivity.Window.Attributes = attributes;
#endif
        }

        public void SetMaxBrightness()
        {
#if ANDROID
            var attributes = Platform.CurrentActivity.Window.Attributes;

            attributes.ScreenBrightness = 1f;
            Platform.CurrentActivity.Window.Attributes = attributes;
#endif
        }
    }
}
