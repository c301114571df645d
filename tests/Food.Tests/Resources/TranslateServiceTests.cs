/*
 * Checks that TranslateService, built on whatever events service and IAppConfigsService are
 * registered in DependencyService, switches the culture the text resource classes read and raises
 * OnLanguageChanged once per switch. Each test calls Start before using the service, so the
 * service is built after that test's own configs are registered. The store configs decide the
 * outcome: a store can hold the app in English, and a suffix selects that brand's texts. Dispose
 * undoes any culture a test changed, because the collection shares the process-wide culture
 * settings.
 */
using System.Globalization;
using System.Reflection;
using Food.Definitions.Enums;
using Food.Resources;
using Food.Resources.Services.Implementation;
using Food.Services.AppConfigs;
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Services;
using JalbeRa.Definitions.Services.Implementations;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Resources;

/// <summary>
/// The language the app is switched to decides the texts TranslateService serves.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class TranslateServiceTests : IDisposable
{
    /// <summary>
    /// Captured when the instance is built; xUnit builds one instance per test, so this is the
    /// culture that test started with, even when the test sets CurrentCulture itself.
    /// </summary>
    private readonly CultureInfo _culture = CultureInfo.CurrentCulture;

    public void Dispose()
    {
        CultureInfo.CurrentCulture = _culture;
        // Clears the defaults for new threads so that a culture set during one test cannot carry
        // over into threads started by later tests.
        CultureInfo.DefaultThreadCurrentCulture = CultureInfo.DefaultThreadCurrentUICulture = null;
    }

    /// <summary>
    /// Registers a new events service and the given configs, then builds the service; raised
    /// collects every culture passed to OnLanguageChanged, in order.
    /// </summary>
    private static (TranslateService Service, List<CultureInfo> Raised) Start(IAppConfigsService appConfigs)
    {
        var events = new JalbeRaEventsService();
        var raised = new List<CultureInfo>();
        events.OnLanguageChanged += raised.Add;
        DependencyService.RegisterSingleton<IJalbeRaEventsService>(events);
        DependencyService.RegisterSingleton(appConfigs);
        return (new TranslateService(), raised);
    }

    [Fact]
    public void SwitchingLanguage_ChangesTheTextsServedAndTellsListeners()
    {
        var (translate, raised) = Start(new Food.Services.Valrolia.AppConfigs.AppConfigsService());

        translate.SetLanguage(LanguageEnum.French);
        Assert.Equal("fr-CA", translate.Language.Name);
        // GenericTextResource is read directly rather than through the service, so this shows the
        // switch reaches the static resource class itself.
        Assert.Equal("Annuler", GenericTextResource.Error_Cancel);
        Assert.Equal("Mes favoris", translate.GetString("Connected_Tab_MyFavourites"));

        translate.SetLanguage(LanguageEnum.English);
        Assert.Equal("Cancel", GenericTextResource.Error_Cancel);
        Assert.Equal("My Favourites", translate.GetString("Connected_Tab_MyFavourites"));
        // Two switches give two events, in the order they were made: fr-CA, then en-CA.
        Assert.Equal(new[] { "fr-CA", "en-CA" }, raised.Select(c => c.Name));
    }

    /// <summary>
    /// A French device culture such as fr-FR gives fr-CA; any other, such as de-DE, gives en-CA.
    /// CurrentLanguage reports the language that was resolved, never System.
    /// </summary>
    [Theory]
    [InlineData("fr-FR", "fr-CA", LanguageEnum.French)]
    [InlineData("de-DE", "en-CA", LanguageEnum.English)]
    public void SystemLanguage_FollowsTheDevice(string device, string expected, LanguageEnum current)
    {
        // Set before the service exists; Dispose puts the captured culture back.
        CultureInfo.CurrentCulture = new CultureInfo(device);
        var (translate, _) = Start(new Food.Services.Valrolia.AppConfigs.AppConfigsService());

        translate.SetLanguage(LanguageEnum.System);

        Assert.Equal(expected, translate.Language.Name);
        Assert.Equal(current, translate.CurrentLanguage);
    }

    [Fact]
    public void ABrandWithASuffix_ReadsItsOwnTextsInBothLanguages()
    {
        // The greeting includes the brand name in both languages, which shows the BranoZo configs
        // lead to that brand's own texts.
        var (translate, _) = Start(new Food.Services.BranoZo.AppConfigs.AppConfigsService());

        translate.SetLanguage(LanguageEnum.English);
        Assert.Equal("Welcome to BranoZo", OffersTextResource.LoadingPage_SignInPage_Greeting);

        translate.SetLanguage(LanguageEnum.French);
        Assert.Equal("Bienvenue chez BranoZo", OffersTextResource.LoadingPage_SignInPage_Greeting);
    }

    [Fact]
    public void TheDaltalixMibeVexStore_StaysInEnglish()
    {
        var (translate, _) = Start(new EnglishOnlyStore());

        // French is requested, but the asserts below expect en-CA and English texts for this
        // store.
        translate.SetLanguage(LanguageEnum.French);

        Assert.Equal("en-CA", translate.Language.Name);
        Assert.Equal("Cancel", GenericTextResource.Error_Cancel);
    }

    /// <summary>
    /// Every text of the 18 text resource classes has a value in English and in French.
    /// </summary>
    [Fact]
    public void EveryTextHasAnEnglishAndAFrenchValue()
    {
        var missing = new List<string>();
        // Selects classes whose name contains TextResource and that expose a ResourceManager
        // property, as generated resource classes do.
        foreach (var type in typeof(GenericTextResource).Assembly.GetTypes().Where(t => t.Name.Contains("TextResource") && t.GetProperty("ResourceManager") != null))
        {
            var texts = type.GetProperties(BindingFlags.Public | BindingFlags.Static).Where(p => p.PropertyType == typeof(string));
            foreach (var culture in new[] { "en-CA", "fr-CA" })
            {
                // Setting the static Culture makes every property getter of the class read that
                // culture; each null or empty value is recorded as Type.Property (culture).
                type.GetProperty("Culture")!.SetValue(null, new CultureInfo(culture));
                missing.AddRange(texts.Where(p => string.IsNullOrEmpty((string)p.GetValue(null))).Select(p => $"{type.Name}.{p.Name} ({culture})"));
            }
            // Set back to null so that later reads follow the current culture again.
            type.GetProperty("Culture")!.SetValue(null, null);
        }
        Assert.Empty(missing);
    }

    /// <summary>
    /// Only StoreType and TextResourcePathSuffix carry values; every other setting is null.
    /// </summary>
    private class EnglishOnlyStore : IAppConfigsService
    {
        public FoodStoreEnum StoreType => FoodStoreEnum.DaltalixMibeVex;
        public string TextResourcePathSuffix => "_SyveLin";
        public string StoreURL => null;
        public string SQLiteConnectionStringPath => null;
        public string UtmSource => null;
        public string UserAgent => null;
        public string DeepLinkDomainHost => null;
    }
}
