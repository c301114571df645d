namespace Food.Definitions.Enums;

/// <summary>
/// Web page of the site that the app shows in a web view; the API lists each page's address.
/// </summary>
public enum WebViewEnum
{
    AccountAddress,
    CardRegistration,
    Cart,
    Checkout,
    DeliveryAddress,
    Flyer,
    NewslettersConsents,
    OrderDetail,
    PaymentMethods,
    ProductCatalog,
    ProductDetail,
    ProductSearch,
    ServiceTimeslot,
    SubstitutionPreferences,
    UnlimitedDeliveryPass,
    NewslettersConsentsSubscription,
    ModifyAddress,
    AirMilesLogin,
    AccountSettings,
    CardConsent,
}
