/*
 * Sets how the current activity's window reacts to the on-screen keyboard: leave the layout as it
 * is, resize it, or pan it so the focused view stays visible. Each call replaces the mode set
 * before it.
 */
using Android.Views;
using Microsoft.Maui.ApplicationModel;

namespace JalbeRa.Services.Implementations
{
    public class AndroidWindowSetSoftInputMode : IAndroidWindowSetSoftInputMode
    {
        public void SetSoftInputModeAdjustNothing()
        {
            Platform.CurrentActivity.Window.SetSoftInputMode(
                SoftInput.AdjustNothing);
        }

        public void SetSoftInputModeAdjustResize()
        {
            Platform.CurrentActivity.Window.SetSoftInputMode(
                SoftInput.AdjustResize);
        }

        public void SetSoftInputModeAdjustPan()
        {
            Platform.CurrentActivity.Window.SetSoftInputMode(
                SoftInput.AdjustPan);
        }
    }
}
