#if ANDROID
using Android.Content;
using Android.Runtime;
using Android.Views;
using Android.Views.Accessibility;
using Microsoft.Maui.ApplicationModel;
#endif

namespace JalbeRa.Services.Implementations
{
    public class AccessibilityService : IAccessibilityService
    {
        public bool IsScreenReaderActive()
        {
#if ANDROID
            var accessibilityManager = (AccessibilityManager)Platform.CurrentActivity.GetSystemService(Context.AccessibilityService);
            return accessibilityManager.IsTouchExplorationEnabled;
#endif
#pragma warning disable CS0162 // Code inaccessible detected
            return false;
#pragma warning restore CS0162 // Code inaccessible detected
        }

        public bool IsAccessibilityOverrideAllowed()
        {
            return false;
        }
    }
}
