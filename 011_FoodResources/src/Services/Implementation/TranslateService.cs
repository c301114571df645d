using System;
using System.Globalization;
using System.Resources;
using Food.Definitions.Enums;
using Food.Resources.Texts;
using Food.Services.AppConfigs;
using JalbeRa;
using JalbeRa.Controls.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Helpers;

namespace Food.Resources.Services.Implementation
{
    public class TranslateService : ITranslateService, IFormatProvider
    {
        private CultureInfo _customCultureInfo;

        /// <summary>
        /// CurrentCulture, unless it is only the thread default that SetLanguage sets: then the
        /// culture of the device itself.
        /// </summary>
        private static CultureInfo DeviceCulture => CultureInfo.CurrentCulture == CultureInfo.DefaultThreadCurrentCulture
            ? CultureInfo.InstalledUICulture
            : CultureInfo.CurrentCulture;

        /// <summary>
        /// Resolved on each access rather than cached, so it depends on DependencyService
        /// registrations existing before SetLanguage runs.
        /// </summary>
        private static IJalbeRaEventsService _eventsService => Microsoft.Maui.Controls.DependencyService.Get<IJalbeRaEventsService>();

        private static IAppConfigsService _appConfig => Microsoft.Maui.Controls.DependencyService.Get<IAppConfigsService>();

        public TranslateService()
        {
        }

        private CultureInfo CustomCultureInfo
        {
            get
            {
                // Lazy first use picks the language from the device, since no user choice is known
                // yet.
                if (_customCultureInfo == null) SetLanguage(JalbeRa.Definitions.Enums.LanguageEnum.System);
                return _customCultureInfo;
            }
        }

        public JalbeRa.Definitions.Enums.LanguageEnum LanguageEnum { get; protected set; }

        /// <summary>
        /// English and French are set as asked,
        /// other than that, the language of the device is detected
        /// </summary>
        public void SetLanguage(JalbeRa.Definitions.Enums.LanguageEnum languageEnum)
        {
            var oldCulture = _customCultureInfo;

            // The DaltalixMibeVex store ignores the requested language and is always English; any
            // value other than English or French, including System, follows the device culture.
            var newCulture = _appConfig.StoreType == FoodStoreEnum.DaltalixMibeVex
                ? new CultureInfo("en-CA") // always display this store's texts in English
                : languageEnum switch
                {
                    JalbeRa.Definitions.Enums.LanguageEnum.English => new CultureInfo("en-CA"),
                    JalbeRa.Definitions.Enums.LanguageEnum.French => new CultureInfo("fr-CA"),
                    _ => DeviceCulture.Name?.ToLowerInvariant().StartsWith("fr-")
                    ?? false // system language is set in french
                    ? new CultureInfo("fr-CA") : new CultureInfo("en-CA")
                };

            // CultureInfo equality compares the culture name, so picking System on an fr device
            // after French raises no event and leaves LanguageEnum at French.
            if (!Equals(oldCulture, newCulture))
            {
                LanguageEnum = languageEnum;
                _customCultureInfo = newCulture;

                var _currentCulture = newCulture;
                // Sets the defaults for threads created later as well as the current one, so
                // number and date formatting follow the chosen language.
                CultureInfo.DefaultThreadCurrentUICulture = _currentCulture;
                CultureInfo.DefaultThreadCurrentCulture = _currentCulture;

                GenericTextResource.Culture = newCulture;
                AccountTextResource.Culture = newCulture;
                AislesTextResource.Culture = newCulture;
                FlyerTextResource.Culture = newCulture;
                OffersTextResource.Culture = newCulture;
                QuickShopTextResource.Culture = newCulture;

                // Must run after the Culture assignments so the replaced resource managers serve
                // the new culture before listeners react to the event.
                InitiateTextResourceFile(newCulture);

                // Raised last so listeners read texts that are already switched.
                _eventsService.LanguageChanged(newCulture);
            }
        }

        private void InitiateTextResourceFile(CultureInfo newCulture)
        {
            var text = "Food.Resources";

            // A brand with a suffix (and DaltalixMibeVex, HarbingerRestaurant) reads its own texts
            // from the ".Texts.*" namespace, for example
            // "Food.Resources.Texts.Generic.GenericTextResource_BranoZo"; a brand without one reads
            // the root names, "Food.Resources.GenericTextResource". Either way the French texts
            // come from the same name's fr satellite.
            bool NotInvariant() => !string.IsNullOrEmpty(_appConfig.TextResourcePathSuffix) || _appConfig.StoreType == FoodStoreEnum.DaltalixMibeVex ||
                   _appConfig.StoreType == FoodStoreEnum.HarbingerRestaurant;

            SetResourceMan(typeof(GenericTextResource), text + (NotInvariant() ? ".Texts.Generic" : ""));
            SetResourceMan(typeof(AccountTextResource), text + (NotInvariant() ? ".Texts.Account" : ""));
            SetResourceMan(typeof(AislesTextResource), text + (NotInvariant() ? ".Texts.Aisles" : ""));
            SetResourceMan(typeof(FlyerTextResource), text + (NotInvariant() ? ".Texts.Flyer" : ""));
            SetResourceMan(typeof(OffersTextResource), text + (NotInvariant() ? ".Texts.Offers" : ""));
            SetResourceMan(typeof(QuickShopTextResource), text + (NotInvariant() ? ".Texts.QuickShop" : ""));
        }

        private void SetResourceMan(System.Type type, string namespaces)
        {
            // Overwrites the generated resx class's cached private resourceMan field, so its
            // ResourceManager property returns this manager from now on.
            type.AsStaticWhiteBox().resourceMan = GetTextResourceManager(type, namespaces);
        }

        /// <summary>
        /// https://docs.microsoft.com/en-us/archive/msdn-magazine/2019/february/xamarin-forms-apps-with-satellite-resource-assemblies
        /// </summary>
        private ResourceManager GetTextResourceManager(System.Type valroliaType, string namespaces)
        {
            string path = namespaces + "." + valroliaType.Name + _appConfig.TextResourcePathSuffix;

            // path always holds at least the type name, so the null branch is never taken.
            return !string.IsNullOrWhiteSpace(path) ? new ResourceManager(path, valroliaType.Assembly) : null;
        }

        public JalbeRa.Definitions.Enums.LanguageEnum CurrentLanguage
        {
            get
            {
                // System is resolved against the device culture at read time; it can differ from
                // Language for a store forced to English.
                return LanguageEnum == JalbeRa.Definitions.Enums.LanguageEnum.System
                    ? (CultureInfo.CurrentCulture.ToString().StartsWith("fr")
                            ? JalbeRa.Definitions.Enums.LanguageEnum.French
                            : JalbeRa.Definitions.Enums.LanguageEnum.English)
                    : LanguageEnum;
            }
        }

        public CultureInfo Language => CustomCultureInfo;

        /// <summary>
        /// A new clone on each read, so the AM and PM designators come from the current texts
        /// without changing the shared culture.
        /// </summary>
        public IFormatProvider DateFormatter => new CultureInfo(Language.Name)
        {
            DateTimeFormat = ((DateTimeFormatInfo)Language.DateTimeFormat.Clone())
                .Configure<DateTimeFormatInfo>(f =>
                {
                    f.AMDesignator = GenericTextResource.DateFormat_AMDesignator;
                    f.PMDesignator = GenericTextResource.DateFormat_PMDesignator;
                })
        };

        public string GetString(string key, CultureInfo culture = null)
        {
            culture ??= CustomCultureInfo;

            // Tables are searched in this order, so a key found in Generic hides the same key in
            // the later tables; null when no table has it.
            return GenericTextResource.ResourceManager.GetString(key, culture)
                   ?? AccountTextResource.ResourceManager.GetString(key, culture)
                   ?? AislesTextResource.ResourceManager.GetString(key, culture)
                   ?? FlyerTextResource.ResourceManager.GetString(key, culture)
                   ?? OffersTextResource.ResourceManager.GetString(key, culture)
                   ?? QuickShopTextResource.ResourceManager.GetString(key, culture);
        }

        public object GetFormat(System.Type formatType)
        {
            return Language.GetFormat(formatType);
        }
    }
}
