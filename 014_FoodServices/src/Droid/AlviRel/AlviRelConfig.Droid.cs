/*
 * Android implementation of the app-key contract, returning a fixed constant string for each of
 * the three keys.
 */
using Food.Services;
using Food.Services.AlviRel;

namespace Food.Services.Droid.AlviRel
{
    public class AlviRelConfig : IAlviRelConfig
    {
        public string AppKeyValrolia => "<ALVIREL_APP_KEY_1>";

        public string AppKeySyvelin => "<ALVIREL_APP_KEY_2>";

        public string AppKeyBranoZo => "<ALVIREL_APP_KEY_3>";
    }
}
