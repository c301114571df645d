/*
 * Builds web view screens for account, shopping, order, help and policy pages. Methods returning a
 * Task are awaited before the view is ready, and the rest return a view at once. Product detail
 * can be opened by SKU, by a product view model, or by a details URL with name parts. ClearCache
 * sits alongside the builders.
 */
using Food.Application.ViewModels.Products;
using Food.Views.WebViews;

namespace Food.Services;

public interface IWebViewService
{
    Task<WebViewView> GetAccountAddressWebViewAsync();

    Task<WebViewView> GetCardRegistrationWebViewAsync();

    /// <summary>
    /// The AirMiles sign-in page, where a member sees the balances of the linked card.
    /// </summary>
    Task<WebViewView> GetAirMilesLoginWebViewAsync();

    Task<WebViewView> GetCartWebViewAsync();

    Task<WebViewView> GetCheckoutWebViewAsync();

    Task<WebViewView> GetDeliveryAddressWebViewAsync();

    Task<WebViewView> GetFlyerWebViewAsync();

    Task<WebViewView> GetNewsletterConsentWebViewAsync();

    /// <summary>
    /// The orderId picks which order's detail page is built.
    /// </summary>
    Task<WebViewView> GetOrderDetailWebViewAsync(string orderId);

    Task<WebViewView> GetPaymentMethodsWebViewAsync();

    Task<WebViewView> GetProductCatalogWebViewAsync();

    Task<WebViewView> GetProductDetailWebViewAsync(string sku);

    Task<WebViewView> GetProductDetailWebViewAsync(ProductViewModel product);

    /// <summary>
    /// Takes the details URL directly instead of deriving it from a SKU or a product.
    /// </summary>
    Task<WebViewView> GetProductDetailWebViewAsync(Uri detailsWebViewUrl, IReadOnlyList<string> nameParts);
    
    Task<WebViewView> GetProductSearchWebViewAsync(string searchInput);
    
    Task<WebViewView> GetServiceAndTimeslotWebViewAsync();

    Task<WebViewView> GetAccountSettingsWebViewAsync();

    Task<WebViewView> GetUnlimitedDeliveryPassWebViewAsync();

    Task<WebViewView> GetCardConsentWebViewAsync();
    
    Task<WebViewView> GetModifyAddressWebViewAsync();
    
    WebViewView GetTermsOfUseWebView();

    WebViewView GetOnlineGroceryWebView();

    WebViewView GetPrivacyWebView();

    WebViewView GetCookiesWebView();

    WebViewView GetAccessibilityWebView();

    WebViewView GetManageAccountWebView();

    WebViewView GetDeleteSsoAccountWebView();

    WebViewView GetProductFinderWebView();

    WebViewView GetNeedHelpWebView();

    /// <summary>
    /// Opens the URI it is given instead of a fixed page.
    /// </summary>
    WebViewView GetAdsWebView(Uri uri);

    WebViewView GetPersonalInformationWebView();
    
    WebViewView GetTermsAndConditionsWebView();

    WebViewView GetContactUsWebView();

    void ClearCache();
}
