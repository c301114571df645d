/*
 * Declares every call the app makes to the grocery server as awaitable methods, grouped by area.
 * Most reads accept an optional CancellationToken. Most writes take none, including linking cards,
 * changing the cart, clipping coupons, editing favourites and setting the preferred store, so they
 * cannot be cancelled through this interface. Cart changes return the updated totals, and several
 * lists are paged with a pageIndex that defaults to 1.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Ads;
using Food.Definitions.Models.Aisles;
using Food.Definitions.Models.Biometric;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.Cart;
using Food.Definitions.Models.Coupons;
using Food.Definitions.Models.Favourites;
using Food.Definitions.Models.Orders;
using Food.Definitions.Models.Products;
using Food.Definitions.Models.Stores;
using JalbeRa.Definitions.Enums;
using System.Collections.Generic;
using System.Net;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Definitions.Gateways;

/// <summary>
/// The grocery API: session, account and cards, biometric devices, cart, coupons, favourites,
/// orders, products, stores, wallet passes, ads and web pages.
/// </summary>
public interface IApiGateway
{
    /// <summary>
    /// The session cookies the API set.
    /// </summary>
    IEnumerable<Cookie> Cookies { get; }

    /// <summary>
    /// Tells callers whether this is the fake gateway, whose user data comes from
    /// IAppGatewayUserContext.FakeAccountUserDetails.
    /// </summary>
    bool IsFakeApiGateway { get; }

    Task ClearSessionAsync();

    #region App

    Task<LatestVersionModel> GetLatestVersionAsync(CancellationToken cancellationToken = default);

    Task<bool> GetServerInMaintenance(CancellationToken cancellationToken = default);

    #endregion

    #region Session and account

    /// <summary>
    /// The anonymous session is opened for a given store id, while the authenticated one takes no
    /// arguments.
    /// </summary>
    Task LoadAnonymousSessionIdAsync(long storeId);

    /// <summary>
    /// Opens the session of the signed-in user; true for a new user.
    /// </summary>
    Task<bool> LoadAuthenticatedSessionIdAsync();

    /// <summary>
    /// StoreId is nullable, so an account may come back without a store, while a loyalty program is
    /// returned in every case.
    /// </summary>
    Task<(AccountUserDetailsModel UserDetails, long? StoreId, LoyaltyProgramEnum LoyaltyProgram)> GetAccountUserDetailsAsync(CancellationToken cancellationToken = default);

    Task DeleteAccountAsync(CancellationToken cancellationToken = default);

    #endregion

    #region Cards

    /// <summary>
    /// The membership is nullable, so callers must handle a null result.
    /// </summary>
    Task<MembershipModel?> GetCardsAsync(CancellationToken cancellationToken = default);

    Task<CardValidationResponseModel?> ValidateCardAsync(string cardNumber, string postalCode, CancellationToken cancellationToken = default);

    /// <summary>
    /// Asks for a birth year that the legacy link does not, and returns the nullable membership;
    /// LinkLegacyCardAsync returns nothing, so its result is only seen through a later
    /// GetCardsAsync.
    /// </summary>
    Task<MembershipModel?> LinkDortevikCardAsync(string cardNumber, string postalCode, int birthYear, CardAddressModel address, bool consentToCommunications);

    Task LinkLegacyCardAsync(string cardNumber, string postalCode, CardAddressModel address, bool consentToCommunications);

    /// <summary>
    /// The wasStolen flag is sent with the card number, and a nullable membership is returned as
    /// GetCardsAsync does.
    /// </summary>
    Task<MembershipModel?> DeactivateCardAsync(string cardNumber, bool wasStolen);

    Task UnlinkCardAsync();

    Task SetElectronicReceiptConsentAsync(bool consent);

    Task<AirMilesBalanceModel> GetAirMilesBalanceAsync(CancellationToken cancellationToken = default);

    #endregion

    #region Biometric

    Task<CreateChallengeModel> CreateChallengeAsync(string userId, string deviceId, string applicationId, CancellationToken cancellationToken = default);

    /// <summary>
    /// The device's public key travels as a Base64 string, not as bytes.
    /// </summary>
    Task RegisterDeviceAsync(string deviceId, string deviceName, string publicKeyAsBase64, CancellationToken cancellationToken = default);

    Task RemoveDeviceAsync(string deviceId, CancellationToken cancellationToken = default);

    #endregion

    #region Cart

    /// <summary>
    /// Besides the two totals, returns a nullable delivery info and a store id.
    /// </summary>
    Task<(int TotalProducts, int TotalDifferentProducts, DeliveryInfoModel? DeliveryInfo, long ContextStoreId)> GetCartAsync(CancellationToken cancellationToken = default);

    /// <summary>
    /// For each product, in the order given: its cart entry index, its quantity in the cart and
    /// whether it was added (false when it could not be).
    /// </summary>
    Task<(int TotalProducts, int TotalDifferentProducts, List<(int Index, int Quantity, bool IsNewProduct)> ChangedIndexes)> AddProductToCartAsync(IEnumerable<CartEntryModel> products);

    /// <summary>
    /// index is a cart entry index as AddProductToCartAsync reports it; the returned Quantity comes
    /// with the new totals.
    /// </summary>
    Task<(int TotalProducts, int TotalDifferentProducts, int Quantity)> UpdateCartEntryAsync(int index, CartEntryModel model);

    /// <summary>
    /// Removal is also by entry index and returns only the two totals.
    /// </summary>
    Task<(int TotalProducts, int TotalDifferentProducts)> RemoveProductFromCartAsync(int index);

    Task ClearCartAsync();

    #endregion

    #region Coupons

    Task<GetCouponsResponseModel> GetCouponsAsync(CancellationToken cancellationToken = default);

    /// <summary>
    /// Clipping takes several coupons at once, unclipping one at a time; unclipping returns the
    /// same response type as GetCouponsAsync.
    /// </summary>
    Task<ClipCouponResponseModel> ClipCouponAsync(IEnumerable<CouponModel> coupons);

    Task<GetCouponsResponseModel> UnclipCouponAsync(CouponModel coupon);

    #endregion

    #region Favourites

    /// <summary>
    /// Favourites use three keys: adding passes an entry, updating passes an index with an entry,
    /// and removing passes a sku.
    /// </summary>
    Task AddToFavouritesAsync(CartEntryModel entry);

    Task<List<FavouriteAisleGroupModel>> GetFavouritesAsync(CancellationToken cancellationToken = default);

    Task UpdateFavouriteAsync(int index, CartEntryModel entry);

    Task RemoveFromFavouritesAsync(string sku);

    #endregion

    #region Orders

    /// <summary>
    /// Pages start at 1 by default and includedStatuses defaults to null; unlike the product lists,
    /// the result gives TotalPages as well as HasMore.
    /// </summary>
    Task<(List<OrderModel> Orders, bool HasMore, int TotalPages)> GetOrderHistoryAsync(int pageSize, int pageIndex = 1, IEnumerable<OrderStatusEnum>? includedStatuses = null, CancellationToken cancellationToken = default);

    #endregion

    #region Aisles and products

    Task<List<AisleModel>> GetRootAislesAsync(CancellationToken cancellationToken = default);

    Task<List<AisleTreeModel>> GetAllAislesAsync(CancellationToken cancellationToken = default);

    Task<List<AisleTreeModel>> GetCategoriesTreeAsync(CancellationToken cancellationToken = default);

    Task<List<AisleTreeModel>> GetThemedBasketsTreeAsync(CancellationToken cancellationToken = default);

    /// <summary>
    /// pageIndex defaults to 1; only HasMore tells whether another page can be asked for.
    /// </summary>
    Task<(List<ProductModel> Products, bool HasMore)> GetPersonalizedFlyersAsync(int pageSize, int pageIndex = 1, CancellationToken cancellationToken = default);

    Task<(List<ProductModel> Products, bool HasMore)> GetUsualProductsAsync(int pageSize, int pageIndex = 1, CancellationToken cancellationToken = default);

    Task<(List<ProductModel> Products, bool HasMore)> GetPreviouslyPurchasedProductsAsync(int pageSize, int pageIndex = 1, CancellationToken cancellationToken = default);

    Task<List<ProductModel>> SearchProductsBySkuAsync(IEnumerable<string> skus, CancellationToken cancellationToken = default);

    /// <summary>
    /// One call returns both a suggestion list and a product list.
    /// </summary>
    Task<(List<SearchSuggestionModel> Suggestions, List<ProductModel> Products)> GetProductAutocompleteSuggestionsAsync(string input, CancellationToken cancellationToken = default);

    Task<List<ProductModel>> GetProductVariantsAsync(string genericVariantId, string sku, CancellationToken cancellationToken = default);

    Task<List<SearchSuggestionModel>> GetPopularSearchesAsync(CancellationToken cancellationToken = default);

    /// <summary>
    /// The lookup is per province; the product is nullable, so a barcode may yield null.
    /// </summary>
    Task<ProductModel?> GetProductByBarCodeAsync(string barcode, ProvinceEnum province, CancellationToken cancellationToken = default);

    Task<string> GetProductFinderWebviewUrl(long storeId, CancellationToken cancellationToken = default);

    #endregion

    #region Stores

    Task<List<StoreModel>> GetAllStoresAsync(CancellationToken cancellationToken = default);

    Task<List<StoreModel>> SearchStoresAsync(StoreSearchInputModel input, CancellationToken cancellationToken = default);

    Task<List<StoreServiceDescriptionModel>> GetAllStoreServicesAsync(CancellationToken cancellationToken = default);

    Task<List<StoreServiceCategoryDescriptionModel>> GetAllStoreServiceCategoriesAsync(CancellationToken cancellationToken = default);

    Task SetPreferredStoreAsync(long storeId);

    Task<List<StoreSpecialScheduleModel>> GetStoreSpecialSchedules(long storeId, CancellationToken cancellationToken = default);

    #endregion

    #region Wallet

    /// <summary>
    /// The Apple pass comes back as raw bytes, while the Google pass is given as a URL string.
    /// </summary>
    Task<byte[]> GetApplePass(CancellationToken cancellationToken = default);

    Task<string> GetGooglePassUrl(CancellationToken cancellationToken = default);

    #endregion

    #region Ads and web pages

    /// <summary>
    /// The province is passed as an int here, not as the ProvinceEnum that GetProductByBarCodeAsync
    /// takes; the ads come grouped as a list of lists.
    /// </summary>
    Task<List<List<AdModel>>> GetAdsAsync(int province, CancellationToken cancellationToken = default);

    /// <summary>
    /// The address of each web page in the given language.
    /// </summary>
    Task<Dictionary<WebViewEnum, string>> GetPagesAsync(LanguageEnum locale, CancellationToken cancellationToken = default);

    #endregion
}
