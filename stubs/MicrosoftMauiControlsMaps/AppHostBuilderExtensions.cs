// Stand-in for the Maps host set-up (Microsoft.Maui.Controls.Maps is not served here): the plain map needs no
// handler of its own, so there is nothing to register.
using Microsoft.Maui.Hosting;

namespace Microsoft.Maui.Controls.Hosting;

public static class AppHostBuilderExtensions
{
    public static MauiAppBuilder UseMauiMaps(this MauiAppBuilder builder) => builder;
}
