/*
 * Supplies the fixed app-level settings for the SyveLin store: its store type, the store listing
 * chosen by runtime platform, the local SQLite database path, a resource suffix, a tracking
 * source, a deep link host and a user agent string. Most values are constants. StoreURL and the
 * database path are computed on each read. UserAgent is built from the version tracking and device
 * info services obtained through DependencyService.
 */
using Food.Definitions.Enums;
using Food.Services.AppConfigs;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Models;
using JalbeRa.Services;
using JalbeRa.Services.Xamarin.Essentials;
using System;
using System.IO;

namespace Food.Services.SyveLin.AppConfigs
{
    public class AppConfigsService : IAppConfigsService
    {
        public FoodStoreEnum StoreType => FoodStoreEnum.SyveLin;
        /// <summary>
        /// Android gets the Play listing, and every other platform gets the iOS store link.
        /// </summary>
        public string StoreURL => Device.RuntimePlatform == Device.Android
            ? "https://play.google.com/store/apps/details?id=com.example.discountgrocer"
            : "https://apps.apple.com/ca/app/discount-grocer/id1000000000";

        public string SQLiteConnectionStringPath => Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SQLite.db3");

        public string TextResourcePathSuffix => "_SyveLin";

        public string UtmSource => "syvelin-mobile-app";

        public string UserAgent
        {
            get
            {
                // Example: "SyveLin/1.2.0(Google, Pixel 7; Android 14)". It resolves both
                // services on every read.
                return $"SyveLin/{_versionTracking.CurrentVersion}({_deviceInfo.Manufacturer}, {_deviceInfo.Model}; {_deviceInfo.Platform} {_deviceInfo.VersionString})";
            }
        }

        public string DeepLinkDomainHost => "discountgrocer.example";

        private static IXamarijalbeRaVersionTracking _versionTracking => DependencyService.Get<IXamarijalbeRaVersionTracking>();

        private static IXamarijalbeRaDeviceInfoService _deviceInfo => DependencyService.Get<IXamarijalbeRaDeviceInfoService>();
    }
}
