// Stand-in for ZXing.Net.Maui's host set-up (the package is not served): both views draw without platform
// handlers of their own, so there is nothing to register.
using Microsoft.Maui.Hosting;

namespace ZXing.Net.Maui.Controls;

public static class AppHostBuilderExtensions
{
    public static MauiAppBuilder UseBarcodeReader(this MauiAppBuilder builder) => builder;
}
