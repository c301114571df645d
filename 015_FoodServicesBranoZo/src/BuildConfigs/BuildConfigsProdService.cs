/*
 * Production build settings: the build name "Prod" and the App Center keys, each prefixed with its
 * platform name and "=".
 */
using Food.Services.BuildConfigs;

namespace Food.Services.BranoZo.BuildConfigs
{
    public class BuildConfigsProdService : IBuildConfigsService
    {
        public string Build => "Prod";

        public string AndroidAppCenter => "android=YOUR_ANDROID_APPCENTER_SECRET";

        public string iOSAppCenter => "ios=YOUR_IOS_APPCENTER_SECRET";
    }
}
