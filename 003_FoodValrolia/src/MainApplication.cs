/*
 * Android application entry point; it builds the MAUI app through MauiProgram.CreateMauiApp with
 * no platform callback.
 */
using Android.App;
using Android.Runtime;

namespace Food.Valrolia;

[Application]
public class MainApplication : MauiApplication
{
    public MainApplication(IntPtr handle, JniHandleOwnership ownership) : base(handle, ownership) { }

    protected override MauiApp CreateMauiApp() => MauiProgram.CreateMauiApp();
}
