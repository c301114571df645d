/*
 * Reports the production build name and the per-platform keys, each prefixed by its platform name.
 */
using Food.Services.BuildConfigs;

namespace Food.Services.SyveLin.BuildConfigs
{
    public class BuildConfigsProdService : IBuildConfigsService
    {
        public string Build => "Prod";

        public string AndroidAppCenter => "android=<app-center-android-secret>";

        public string iOSAppCenter => "ios=<app-center-ios-secret>";
    }
}
