using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Products;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Definitions.Models.WebViews;
using Food.Resources;
using Food.Services.EnvironmentConfigs;
using Food.Views.WebViews;
using Flurl;
using JalbeRa.Definitions.Enums;
using JalbeRa.Helpers;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Services;

namespace Food.Services.Implementations;

/// <summary>
/// Gets the specific request url.
/// </summary>
public class WebViewService : IWebViewService
{
    private readonly AsyncLock _lock = new(1);
    private readonly Dictionary<LanguageEnum, Dictionary<WebViewEnum, string>> _cache = new(Enum.GetValues(typeof(WebViewEnum)).Length);
    
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();
    private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    /// <summary>
    /// Clears the cache.
    /// </summary>
    public void ClearCache()
    {
        _cache.Clear();
    }

    /// <summary>
    /// Pages are cached per language, so switching language fetches a fresh page map on first use.
    /// </summary>
    private async Task<string?> GetUriAsync(WebViewEnum webview)
    {
        // First lookup is outside the lock so a cache hit avoids waiting. The lock and second
        // lookup make sure only one caller fetches a missing language.
        if (!_cache.TryGetValue(_translateService.CurrentLanguage, out var values))
        {
            using (await _lock.LockAsync())
            {
                if (!_cache.TryGetValue(_translateService.CurrentLanguage, out values))
                {
                    // Up to five retries are allowed. A null result is cached too, so later calls
                    // in that language return null until ClearCache runs.
                    _cache[_translateService.CurrentLanguage] = values = await _network.RetryIfNeededAsync(async () => await _api.GetPagesAsync(_translateService.CurrentLanguage), maxAttempts: 5);
                }
            }
        }

        // Returns null when the fetch gave nothing or the server sent no entry for this page type.
        return values is not null && values.TryGetValue(webview, out var relativeUrlPart) ? relativeUrlPart : null;
    }

    /// <summary>
    /// Gets the account address webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetAccountAddressWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.AccountAddress);
        // A missing page makes url null, and the Uri constructor then throws. Only the templated
        // pages below throw a descriptive error instead.
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewTrackingPageIdRewardChequeAddress();

        // The boolean flags follow WebViewView's constructor order. Pages with the same flag
        // pattern share the same header and navigation behaviour, so keep them in step when
        // changing one.
        return new WebViewView(uri, tracking, true, false, false, false, "", true, true, false, false);
    }

    /// <summary>
    /// Gets the card registration webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetCardRegistrationWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.CardRegistration);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewTrackingPageIdCardCreate();

        return new WebViewView(uri, tracking, true, false, true, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the AirMiles sign-in webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetAirMilesLoginWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.AirMilesLogin) ?? throw new InvalidOperationException($"No matching url in server response for page type {WebViewEnum.AirMilesLogin}");

        return new WebViewView(new Uri(url), null, true, false, true, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the cart webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetCartWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.Cart);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewCartTrackingData();

        return new WebViewView(uri, tracking, false, false, false, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the checkout webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetCheckoutWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.Checkout);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewCheckoutTrackingData();

        return new WebViewView(uri, tracking, false, false, false, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the delivery address webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetDeliveryAddressWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.DeliveryAddress);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewDeliveryAddressTrackingData();

        return new WebViewView(uri, tracking, true, false, false, false, "", true, true, false, false);
    }

    /// <summary>
    /// Gets the flyer webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetFlyerWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.Flyer);
        var uri = new Uri(url!);

        // Flyer and catalog pages pass no tracking data.
        return new WebViewView(uri, null, true, true, true, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the newsletter consent webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetNewsletterConsentWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.NewslettersConsents);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewNewsletterConsentTrackingData();

        return new WebViewView(uri, tracking, true, false, true, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the modify address webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetModifyAddressWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.ModifyAddress);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewModifyAddressTrackingData();

        return new WebViewView(uri, tracking, true, false, false, false, "", true, true, false, false);
    }

    /// <summary>
    /// Gets the order detail webview.
    /// </summary>
    /// <param name="orderId">The order id.</param>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetOrderDetailWebViewAsync(string orderId)
    {
        // The throw gives a clear error when the server map lacks this page, instead of failing
        // later on a null url.
        var url = await GetUriAsync(WebViewEnum.OrderDetail) ?? throw new InvalidOperationException($"No matching url in server response for page type {WebViewEnum.OrderDetail}");
        // The server url carries an "{orderId}" placeholder. The id is URL-encoded first so
        // characters such as "/" or "&" cannot change the path or query.
        var uri = new Uri(url.Replace("{orderId}", Url.Encode(orderId)));
        var tracking = _trackingService.GetWebViewOrderDetailsTrackingData();

        return new WebViewView(uri, tracking, true, false, false, false, "", true, true, false, false);
    }

    /// <summary>
    /// Gets the payment methods webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetPaymentMethodsWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.PaymentMethods);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewPaymentMethodTrackingData();

        return new WebViewView(uri, tracking, true, false, true, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the product catalog webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetProductCatalogWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.ProductCatalog);
        var uri = new Uri(url!);

        return new WebViewView(uri, null, true, true, true, true, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the product detail webview.
    /// </summary>
    /// <param name="sku">The product sku.</param>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetProductDetailWebViewAsync(string sku)
    {
        var url = await GetUriAsync(WebViewEnum.ProductDetail) ?? throw new InvalidOperationException($"No matching url in server response for page type {WebViewEnum.ProductDetail}");
        // Same placeholder rule as order detail, with "{sku}".
        var uri = new Uri(url.Replace("{sku}", Url.Encode(sku)));

        return new WebViewView(uri, null, true, true, true, true, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the product detail webview.
    /// </summary>
    /// <param name="product">The product.</param>
    /// <returns>The webview.</returns>
    public Task<WebViewView?> GetProductDetailWebViewAsync(ProductViewModel product)
    {
        var uri = product.DetailsWebViewUrl;
        var tracking = _trackingService.GetWebViewAisleSearchResultsTrackingData(product);

        // The product's own url is used as given with no server lookup, so this never waits on the
        // network.
        return Task.FromResult<WebViewView?>(new WebViewView(uri, tracking, true, true, true, true, OffersTextResource.SearchForProducts_PlaceHolder, false, true, true, false));
    }

    /// <summary>
    /// Gets the product detail webview.
    /// </summary>
    /// <param name="detailsWebViewUrl">The product details url.</param>
    /// <param name="nameParts">The product name parts.</param>
    /// <returns>The webview.</returns>
    public Task<WebViewView?> GetProductDetailWebViewAsync(Uri detailsWebViewUrl, IReadOnlyList<string> nameParts)
    {
        var uri = detailsWebViewUrl;
        var tracking = _trackingService.GetWebViewAisleSearchResultsTrackingData(nameParts);

        return Task.FromResult<WebViewView?>(new WebViewView(uri, tracking, true, true, true, true, OffersTextResource.SearchForProducts_PlaceHolder, false, true, true, false));
    }

    /// <summary>
    /// Gets the product search webview.
    /// </summary>
    /// <param name="searchInput">The search input.</param>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetProductSearchWebViewAsync(string searchInput)
    {
        var url = await GetUriAsync(WebViewEnum.ProductSearch) ?? throw new InvalidOperationException($"No matching url in server response for page type {WebViewEnum.ProductSearch}");

        // A blank search is replaced by the placeholder text. That text is then both the keyword
        // in the url and the title passed to the view.
        if (string.IsNullOrWhiteSpace(searchInput))
        {
            searchInput = OffersTextResource.SearchForProducts_PlaceHolder;
        }

        var uri = new Uri(url.Replace("{keyword}", Url.Encode(searchInput)));
        var tracking = _trackingService.GetWebViewAisleSearchResultsTrackingData();

        return new WebViewView(uri, tracking, true, true, true, true, searchInput, false, true, true, false);
    }

    /// <summary>
    /// Gets the service and time slot webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetServiceAndTimeslotWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.ServiceTimeslot);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewPreferredStoreDetailsTrackingData();

        return new WebViewView(uri, tracking, false, false, false, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the account settings webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetAccountSettingsWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.AccountSettings);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewProductSubstitutionTrackingData();

        return new WebViewView(uri, tracking, true, false, true, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the unlimited delivery pass webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetUnlimitedDeliveryPassWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.UnlimitedDeliveryPass);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewUnlimitedDeliveryTrackingData();

        return new WebViewView(uri, tracking, true, false, true, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the card consent webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public async Task<WebViewView?> GetCardConsentWebViewAsync()
    {
        var url = await GetUriAsync(WebViewEnum.CardConsent);
        var uri = new Uri(url!);
        var tracking = _trackingService.GetWebViewElectronicCommunicationsTrackingData();

        return new WebViewView(uri, tracking, false, false, false, false, "", false, true, false, false);
    }

    /// <summary>
    /// Gets the terms of use webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetTermsOfUseWebView()
    {
        // Legal pages are built from the configured base url plus a resource path, not the server
        // page map, so they work even when the page fetch failed.
        var url = _env.DataServerBaseUrl + GenericTextResource.UriPart_ConditionsOfUse;
        var uri = new Uri(url);
        var tracking = _trackingService.GetWebViewTermsOfUsageTrackingData();

        return new WebViewView(uri, tracking, true, false, false, false, "", true, true, false, false);
    }

    /// <summary>
    /// Gets the online grocery webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetOnlineGroceryWebView()
    {
        var url = _env.DataServerBaseUrl + GenericTextResource.UriPart_OnlineGroceryPolicy;
        var uri = new Uri(url);
        var tracking = _trackingService.GetWebViewOnlineGroceryTrackingData();

        return new WebViewView(uri, tracking, true, false, false, false, "", true, true, false, false);
    }

    /// <summary>
    /// Gets the cookies webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetCookiesWebView()
    {
        var url = _env.DataServerBaseUrl + GenericTextResource.UriPart_Cookies;
        var uri = new Uri(url);
        var tracking = _trackingService.GetWebViewLegalMentionCookiesTrackingData();

        return new WebViewView(uri, tracking, true, false, false, false, "", true, true, false, false);
    }

    /// <summary>
    /// Gets the privacy webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetPrivacyWebView()
    {
        var url = _env.DataServerBaseUrl + GenericTextResource.UriPart_Privacy;
        var uri = new Uri(url);
        var tracking = _trackingService.GetWebViewLegalMentionPrivacyTrackingData();

        return new WebViewView(uri, tracking, true, false, false, false, "", true, true, false, false);
    }

    /// <summary>
    /// Gets the accessibility webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetAccessibilityWebView()
    {
        var url = _env.DataServerBaseUrl + GenericTextResource.UriPart_Accessibility;
        var uri = new Uri(url);
        var tracking = _trackingService.GetWebViewLegalMentionAccessibilityTrackingData();

        return new WebViewView(uri, tracking, true, false, false, false, "", true, true, false, false);
    }

    /// <summary>
    /// Gets the manage account webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetManageAccountWebView()
    {
        var uri = _env.ManageMyAccountUrl;
        var tracking = _trackingService.GetWebViewProfileEmailTrackingData();

        return new WebViewView(uri, tracking, true, false, false, false, "", true, false, false, false);
    }

    /// <summary>
    /// Gets the delete sso account webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetDeleteSsoAccountWebView()
    {
        var uri = _env.DeleteMyAccountUrl;

        return new WebViewView(uri, null, true, false, false, false, "", true, false, false, false);
    }

    /// <summary>
    /// Gets the product finder webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetProductFinderWebView()
    {
        // Throws when there is no user or the user has no product finder url.
        var uri = new Uri(_userCache.User?.ProductFinderWebviewUrl!);
        var tracking = _trackingService.GetWebViewProductFinderSearchTrackingData();
        var title = OffersTextResource.ProductFinder_WebViewTitle;
        
        // This overload also takes header background and text colours.
        return new WebViewView(uri, tracking, StaticResource.ProductFinderWebViewHeaderBackgroundColor, StaticResource.WhiteColor, true, false, false, false, title, true, false, false, false);
    }

    /// <summary>
    /// Gets the need help webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetNeedHelpWebView()
    {
        var uri = new Uri(GenericTextResource.NeedHelp_Url);

        return new WebViewView(uri, null, true, false, false, false, "", true, false, false, false);
    }

    /// <summary>
    /// Gets the ads webview.
    /// </summary>
    /// <param name="uri">The uri.</param>
    /// <returns>The webview.</returns>
    public WebViewView GetAdsWebView(Uri uri)
    {
        return new WebViewView(uri, null, true, false, false, false, "", true, false, false, false);
    }

    /// <summary>
    /// Gets the personal information webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetPersonalInformationWebView()
    {
        var uri = new Uri(AccountTextResource.AddCard_Dortevik_LegalTerms_ProtectionPersonalInformationPolicy_Url);

        return new WebViewView(uri, null, true, false, false, false, "", true, false, false, false);
    }

    /// <summary>
    /// Gets the terms and conditions webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetTermsAndConditionsWebView()
    {
        var uri = new Uri(AccountTextResource.AddCard_Dortevik_LegalTerms_TermsAndConditionsOfProgram_Url);

        return new WebViewView(uri, null, true, false, false, false, "", true, false, false, false);
    }

    /// <summary>
    /// Gets the contact us webview.
    /// </summary>
    /// <returns>The webview.</returns>
    public WebViewView GetContactUsWebView()
    {
        var uri = new Uri(AccountTextResource.AddCard_Dortevik_LegalTerms_ContactUs_Url);

        return new WebViewView(uri, null, true, false, false, false, "", true, false, false, false);
    }
}
