/*
 * Android helpers for the system navigation bar: reading its height from the platform dimension
 * resource and setting its color on the current activity's window. Failures are reported to the
 * error-reporting service and turned into a neutral result, zero height or no color change,
 * instead of being thrown. The iOS cache method does nothing here.
 */
using Android.OS;
using JalbeRa.Definitions.Services;
using System;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Graphics;

namespace JalbeRa.Services.Implementations
{
    public class NavigationBarService : INavigationBarService
    {
        // Dependency Service was causing circular dependency for services that handles a signed user's data, so using manual dependency
        static IReportingErrorService _trackErrorService => Microsoft.Maui.Controls.DependencyService.Get<IReportingErrorService>();

        public int GetHeight()
        {
            try
            {
                var navigationBarHeight = 0;
                // GetIdentifier returns 0 when the resource is missing, which leaves the height at
                // 0.
                var resourceId = Platform.CurrentActivity.Resources.GetIdentifier("navigation_bar_height", "dimen", "android");
                if (resourceId > 0)
                {
                    // GetDimension yields pixels as a float, and the cast truncates, so 47.9
                    // becomes 47.
                    navigationBarHeight = (int)Platform.CurrentActivity.Resources.GetDimension(resourceId);
                }
                return navigationBarHeight;
            }
            catch (Exception ex)
            {
                // The report is not awaited; the method returns 0 at once.
                _trackErrorService.ReportAsync(ex);
                return 0;
            }
        }

        public void Android_SetNavigationBarColor(Color color)
        {
            try
            {
                // The color is only applied on API level 23 (M) and above.
                if (Build.VERSION.SdkInt >= BuildVersionCodes.M)
                {
                    Platform.CurrentActivity.Window.SetNavigationBarColor(Microsoft.Maui.Controls.Compatibility.Platform.Android.ColorExtensions.ToAndroid(color));
                }
            }
            catch(Exception ex)
            {
                _trackErrorService.ReportAsync(ex);
            }
        }

        public void IOS_CacheNavigationBarHeight(int height)
        {
        }
    }
}
