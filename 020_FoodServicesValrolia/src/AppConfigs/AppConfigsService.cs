/*
 * Valrolia's app-level settings: store identity, store page, local database path, tracking source,
 * user agent and deep-link host. Most are fixed, and the user agent is built on each read.
 */
using System;
using System.IO;
using Food.Definitions.Enums;
using Food.Services.AppConfigs;
using JalbeRa.Services.Xamarin.Essentials;
using Microsoft.Maui.Controls;

namespace Food.Services.Valrolia.AppConfigs
{
    public class AppConfigsService : IAppConfigsService
    {
        private static IXamarijalbeRaVersionTracking _versionTracking => DependencyService.Get<IXamarijalbeRaVersionTracking>();
        private static IXamarijalbeRaDeviceInfoService _deviceInfo => DependencyService.Get<IXamarijalbeRaDeviceInfoService>();

        public FoodStoreEnum StoreType => FoodStoreEnum.Valrolia;

        /// <summary>
        /// Android gets the listing page of its own store; every other platform gets the other
        /// store's page.
        /// </summary>
        public string StoreURL => Device.RuntimePlatform == Device.Android
            ? "https://play.google.com/store/apps/details?id=com.examplegrocer.valrolia"
            : "https://apps.apple.com/ca/app/valrolia/idYOUR_APP_STORE_ID";

        public string SQLiteConnectionStringPath => Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SQLite.db3");

        /// <summary>
        /// Valrolia's texts are the root text resources, so no suffix is added.
        /// </summary>
        public string TextResourcePathSuffix => string.Empty;

        public string UtmSource => "valrolia-mobile-app";

        /// <summary>
        /// Built from the version tracking and device info services at each read, so both must be
        /// registered first; the form is name/version(manufacturer, model; platform version).
        /// </summary>
        public string UserAgent => $"Valrolia/{_versionTracking.CurrentVersion}({_deviceInfo.Manufacturer}, {_deviceInfo.Model}; {_deviceInfo.Platform} {_deviceInfo.VersionString})";

        /// <summary>
        /// Matches the app-link hosts of the head (www, www1-int4 and www1-ppr3 of grocer.example).
        /// </summary>
        public string DeepLinkDomainHost => "grocer.example";
    }
}
