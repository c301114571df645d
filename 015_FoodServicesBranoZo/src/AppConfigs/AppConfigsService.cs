/*
 * Supplies fixed app-level settings for this store variant: the store enum, an app store link
 * chosen by runtime platform, the SQLite file path, the text resource suffix, the UTM source, the
 * user agent and the deep link host. The version-tracking and device-info services are fetched
 * from DependencyService on each read, so UserAgent needs both registered before it is read.
 */
using Food.Definitions.Enums;
using Food.Services.AppConfigs;
using JalbeRa.Services.Xamarin.Essentials;
using System;
using System.IO;
using Microsoft.Maui.Controls;

namespace Food.Services.BranoZo.AppConfigs
{
    public class AppConfigsService : IAppConfigsService
    {
        static IXamarijalbeRaVersionTracking _versionTracking => DependencyService.Get<IXamarijalbeRaVersionTracking>();
        static IXamarijalbeRaDeviceInfoService _deviceInfo => DependencyService.Get<IXamarijalbeRaDeviceInfoService>();

        public FoodStoreEnum StoreType => FoodStoreEnum.BranoZo;

        public string StoreURL
        {
            get
            {
                // Only Android gets the Play Store link; every other platform falls through to the
                // App Store link.
                if (Device.RuntimePlatform == Device.Android)
                    return "https://play.google.com/store/apps/details?id=com.examplegrocer.branozo";

                return "https://apps.apple.com/ca/app/branozo/idYOUR_APP_STORE_ID";
            }
        }

        public string SQLiteConnectionStringPath => Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SQLite.db3");

        public string TextResourcePathSuffix => "_BranoZo";

        public string UtmSource => "branozo-mobile-app";

        public string UserAgent
        {
            // Yields a string such as "BranoZo/2.1(Maker, Model; Android 14)", with no space
            // before the parenthesis.
            get
            {
                /* http://en.wikipedia.org/wiki/User_agent */
                return $"BranoZo/{_versionTracking.CurrentVersion}({_deviceInfo.Manufacturer}, {_deviceInfo.Model}; {_deviceInfo.Platform} {_deviceInfo.VersionString})";
            }
        }

        public string DeepLinkDomainHost => "branozo.example";
    }
}
