/*
 * Android application entry that hands MAUI startup to MauiProgram.CreateMauiApp; the handle
 * constructor lets the Android runtime create it.
 */
using Android.App;
using Android.Runtime;
using AlviRel.Agent;
using Microsoft.Maui;
using Microsoft.Maui.Hosting;
using Food.Services.AlviRel;

namespace Food.BranoZo
{
    [Application]
    public class MainApplication : MauiApplication
    {
        public MainApplication(IntPtr handle, JniHandleOwnership ownership)
            : base(handle, ownership)
        {
        }

        protected override MauiApp CreateMauiApp() => MauiProgram.CreateMauiApp();
    }
}
