/*
 * Production build values for Valrolia: the build name and one key per platform, each key prefixed
 * with its platform name.
 */
using Food.Services.BuildConfigs;

namespace Food.Services.Valrolia.BuildConfigs
{
    public class BuildConfigsProdService : IBuildConfigsService
    {
        public string Build => "Prod";

        public string AndroidAppCenter => "android=YOUR_ANDROID_APPCENTER_SECRET";

        public string iOSAppCenter => "ios=YOUR_IOS_APPCENTER_SECRET";
    }
}
