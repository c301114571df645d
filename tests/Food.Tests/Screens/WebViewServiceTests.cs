/*
 * Checks how WebViewService builds its page addresses. ScreensApp registers the app's services,
 * and the gateway's GetPagesAsync is answered from two in-memory maps, with each fetch counted per
 * language. The translate, network and environment services are replaced by fakes. CurrentLanguage
 * reads the mutable _language field, so a test can switch language between two calls on the same
 * service. RetryIfNeededAsync simply runs the delegate it is given, and the two environment
 * addresses are fixed. The French map holds only the cart page, which lets a test reach the
 * missing-entry error.
 */
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Resources;
using Food.Services.EnvironmentConfigs;
using Food.Services.Implementations;
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Services;
using Microsoft.Maui.Controls;
using Food.Tests.Resources;
using Xunit;

namespace Food.Tests.Screens;

/// <summary>
/// WebViewService's URLs: the server's page map per language (fetched once per language until ClearCache), its
/// "{sku}", "{orderId}" and "{keyword}" slots, and the legal pages built on the data server's address.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class WebViewServiceTests
{
    /// <summary>
    /// Counts the GetPagesAsync calls per language. GetValueOrDefault starts a language at 0, so
    /// the first fetch records 1.
    /// </summary>
    private readonly Dictionary<LanguageEnum, int> _fetches = new();
    /// <summary>
    /// Read on every CurrentLanguage call, so a change here takes effect on the service's next
    /// request.
    /// </summary>
    private LanguageEnum _language = LanguageEnum.English;

    /// <summary>
    /// The English map carries the {sku}, {orderId} and {keyword} slots that the slot tests fill.
    /// </summary>
    private static readonly Dictionary<WebViewEnum, string> EnglishPages = new()
    {
        [WebViewEnum.Cart] = "https://shop.test/en/cart",
        [WebViewEnum.Flyer] = "https://shop.test/en/flyer",
        [WebViewEnum.ProductDetail] = "https://shop.test/en/product/{sku}",
        [WebViewEnum.OrderDetail] = "https://shop.test/en/orders/{orderId}/details",
        [WebViewEnum.ProductSearch] = "https://shop.test/en/search?q={keyword}",
        [WebViewEnum.AirMilesLogin] = "https://shop.test/en/airmiles/login",
    };

    /// <summary>
    /// Only the cart is mapped in French, so ProductDetail and AirMilesLogin have no entry in that
    /// language.
    /// </summary>
    private static readonly Dictionary<WebViewEnum, string> FrenchPages = new()
    {
        [WebViewEnum.Cart] = "https://shop.test/fr/panier",
    };

    /// <summary>
    /// xUnit builds a new instance for each test, so the fetch counts and the language start fresh
    /// every time.
    /// </summary>
    public WebViewServiceTests()
    {
        var api = ScreensApp.Start();
        api.Answer<Dictionary<WebViewEnum, string>>(nameof(IApiGateway.GetPagesAsync), args =>
        {
            var language = (LanguageEnum)args[0]!;
            _fetches[language] = _fetches.GetValueOrDefault(language) + 1;
            // Hands back a new dictionary on each call, so the service never receives the static
            // maps themselves.
            return new Dictionary<WebViewEnum, string>(language == LanguageEnum.French ? FrenchPages : EnglishPages);
        });

        // The language the user chose, the network (retries happen on a phone's connection) and the environment's
        // addresses are stood in for; the rest is the program's own.
        DependencyService.RegisterSingleton(Fake<ITranslateService>.Create(Fake.ByName(new Dictionary<string, Func<object?[], object?>>
        {
            ["CurrentLanguage"] = _ => _language,
        })));
        // Only RetryIfNeededAsync is answered, by invoking its delegate once; every other member
        // returns Fake.Unhandled.
        DependencyService.RegisterSingleton(Fake<INetworkService>.Create((method, args) =>
            method.Name == nameof(INetworkService.RetryIfNeededAsync) ? ((Delegate)args[0]!).DynamicInvoke() : Fake.Unhandled));
        DependencyService.RegisterSingleton(Fake<IEnvironmentConfigsService>.Create(Fake.ByName(new Dictionary<string, Func<object?[], object?>>
        {
            ["DataServerBaseUrl"] = _ => new Uri("https://data.test/"),
            ["ManageMyAccountUrl"] = _ => new Uri("https://sso.test/manage"),
        })));
    }

    #region The server's page map

    /// <summary>
    /// The same service instance is used for both calls, so the second address has to come from the
    /// French map after the language switch.
    /// </summary>
    [Fact]
    public async Task APageComesFromTheServersMapInTheCurrentLanguage()
    {
        var service = new WebViewService();

        var cart = await service.GetCartWebViewAsync();
        _language = LanguageEnum.French;
        var panier = await service.GetCartWebViewAsync();

        Assert.Equal(new Uri("https://shop.test/en/cart"), cart!.Uri);
        Assert.Equal(new Uri("https://shop.test/fr/panier"), panier!.Uri);
    }

    /// <summary>
    /// Trace: the English cart fetches once (1), the flyer reuses the English map, French fetches
    /// once (1), and English again is served from the cache. After ClearCache the next English
    /// request fetches again (2).
    /// </summary>
    [Fact]
    public async Task TheMapIsFetchedOncePerLanguageUntilTheCacheIsCleared()
    {
        var service = new WebViewService();

        await service.GetCartWebViewAsync();
        await service.GetFlyerWebViewAsync();
        _language = LanguageEnum.French;
        await service.GetCartWebViewAsync();
        _language = LanguageEnum.English;
        await service.GetCartWebViewAsync();
        Assert.Equal(1, _fetches[LanguageEnum.English]);
        Assert.Equal(1, _fetches[LanguageEnum.French]);

        service.ClearCache();
        await service.GetCartWebViewAsync();
        Assert.Equal(2, _fetches[LanguageEnum.English]);
    }

    /// <summary>
    /// Neither ProductDetail nor AirMilesLogin is in the French map. Both requests throw, and the
    /// message has to name the missing page.
    /// </summary>
    [Fact]
    public async Task APageWithASlotAndNoEntryInTheMapSaysWhichPageIsMissing()
    {
        _language = LanguageEnum.French;
        var service = new WebViewService();

        var error = await Assert.ThrowsAsync<InvalidOperationException>(() => service.GetProductDetailWebViewAsync("123"));
        Assert.Contains(nameof(WebViewEnum.ProductDetail), error.Message);
        await Assert.ThrowsAsync<InvalidOperationException>(() => service.GetAirMilesLoginWebViewAsync());
    }

    [Fact]
    public async Task TheAirMilesSignInIsTheServersAirMilesLoginPage()
    {
        var view = await new WebViewService().GetAirMilesLoginWebViewAsync();

        Assert.Equal(new Uri("https://shop.test/en/airmiles/login"), view!.Uri);
    }

    #endregion

    #region Slots in the page addresses

    /// <summary>
    /// Slot values are escaped as data: "12/34" becomes 12%2F34 and "A&amp;B" becomes A%26B. A
    /// slash in a SKU therefore does not add a path segment.
    /// </summary>
    [Fact]
    public async Task TheSkuAndOrderIdAreEncodedIntoTheirSlots()
    {
        var service = new WebViewService();

        var product = await service.GetProductDetailWebViewAsync("12/34");
        var order = await service.GetOrderDetailWebViewAsync("A&B");

        Assert.Equal("https://shop.test/en/product/12%2F34", product!.Uri.OriginalString);
        Assert.Equal("https://shop.test/en/orders/A%26B/details", order!.Uri.OriginalString);
    }

    /// <summary>
    /// The space in "pain blanc" becomes %20 inside the query.
    /// </summary>
    [Fact]
    public async Task ASearchPutsTheKeywordInTheAddress()
    {
        var view = await new WebViewService().GetProductSearchWebViewAsync("pain blanc");

        Assert.Equal("https://shop.test/en/search?q=pain%20blanc", view!.Uri.OriginalString);
    }

    /// <summary>
    /// A keyword of only whitespace is replaced by the search placeholder text, escaped the same
    /// way.
    /// </summary>
    [Fact]
    public async Task ABlankSearchLooksForThePlaceholderText()
    {
        var view = await new WebViewService().GetProductSearchWebViewAsync("  ");

        Assert.EndsWith("q=" + Uri.EscapeDataString(OffersTextResource.SearchForProducts_PlaceHolder), view!.Uri.OriginalString);
    }

    #endregion

    #region Pages built on the app's own addresses

    /// <summary>
    /// These addresses are built synchronously from DataServerBaseUrl plus a resource path, with no
    /// server map involved.
    /// </summary>
    [Fact]
    public void TheLegalPagesHangOffTheDataServer()
    {
        var service = new WebViewService();

        Assert.Equal(new Uri("https://data.test/" + GenericTextResource.UriPart_ConditionsOfUse), service.GetTermsOfUseWebView().Uri);
        Assert.Equal(new Uri("https://data.test/" + GenericTextResource.UriPart_Privacy), service.GetPrivacyWebView().Uri);
        Assert.Equal(new Uri("https://data.test/" + GenericTextResource.UriPart_Cookies), service.GetCookiesWebView().Uri);
    }

    /// <summary>
    /// An ad's address is passed through unchanged.
    /// </summary>
    [Fact]
    public void AnAdOpensItsOwnAddress()
    {
        var ad = new WebViewService().GetAdsWebView(new Uri("https://ads.test/promo"));

        Assert.Equal(new Uri("https://ads.test/promo"), ad.Uri);
    }

    #endregion
}
