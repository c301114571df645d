/*
 * Receives a web view page entry, made of a page name plus French and English URLs, and resolves
 * it to a WebViewEnum key and to a URL for a given language.
 */
using Food.Definitions.Enums;
using JalbeRa.Definitions.Enums;

namespace Food.Gateway.APIClient.Models.WebViews;

public class PageApiModel
{
    public string Page { get; set; }
    public string? UrlFr { get; set; }
    public string? UrlEn { get; set; }

    /// <summary>
    /// Matching is exact and case-sensitive, so "cart" or an unlisted name yields null instead of
    /// throwing, unlike the province switches.
    /// </summary>
    public WebViewEnum? GetKey() => Page switch
    {
        "ACCOUNT_ADDRESS" => WebViewEnum.AccountAddress,
        "CARD_REGISTRATION" => WebViewEnum.CardRegistration,
        "CART" => WebViewEnum.Cart,
        "CHECKOUT" => WebViewEnum.Checkout,
        "DELIVERY_ADDRESS" => WebViewEnum.DeliveryAddress,
        "FLYER" => WebViewEnum.Flyer,
        "NEWSLETTERS_CONSENTS" => WebViewEnum.NewslettersConsents,
        "ORDER_DETAIL" => WebViewEnum.OrderDetail,
        "PAYMENT_METHODS" => WebViewEnum.PaymentMethods,
        "PRODUCT_CATALOG" => WebViewEnum.ProductCatalog,
        "PRODUCT_DETAIL" => WebViewEnum.ProductDetail,
        "PRODUCT_SEARCH" => WebViewEnum.ProductSearch,
        "SERVICE_TIMESLOT" => WebViewEnum.ServiceTimeslot,
        "SUBSTITUTION_PREFERENCES" => WebViewEnum.SubstitutionPreferences,
        "UNLIMITED_DELIVERY_PASS" => WebViewEnum.UnlimitedDeliveryPass,
        "NEWSLETTERS_CONSENTS_SUBSCRIPTION" => WebViewEnum.NewslettersConsentsSubscription,
        "MODIFY_ADDRESS" => WebViewEnum.ModifyAddress,
        "AIR_MILES_LOGIN" => WebViewEnum.AirMilesLogin,
        "ACCOUNT_SETTINGS" => WebViewEnum.AccountSettings,
        "CARD_CONSENT" => WebViewEnum.CardConsent,
        _ => null
    };

    /// <summary>
    /// Prefers the URL for the requested language and falls back to the other one when that URL is
    /// null, empty or whitespace; every language other than French prefers English. For example,
    /// French with a blank UrlFr returns UrlEn. When both are blank, the fallback value is
    /// returned, and it may be null.
    /// </summary>
    public string? GetUrl(LanguageEnum locale)
    {
        return locale switch
        {
            LanguageEnum.French => string.IsNullOrWhiteSpace(UrlFr) ? UrlEn : UrlFr,
            _ => string.IsNullOrWhiteSpace(UrlEn) ? UrlFr : UrlEn
        };
    }
}
