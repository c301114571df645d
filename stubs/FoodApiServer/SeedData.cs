// Stand-in for the grocery API server (its data): the shapes of seed.json, the one data file the stand-in starts from.
// Texts the app shows in both languages are {"en": ..., "fr": ...}; dates are days from the day the server starts.
using System.Text.Json;

namespace FoodApiServer;

public record Text(string En, string Fr)
{
    public string this[string lang] => lang == "fr" ? Fr : En;
}

public record SeedData(
    VersionSeed Version,
    StoreSeed[] Stores,
    ServiceSeed[] Services,
    ServiceCategorySeed[] ServiceCategories,
    AisleSeed[] Aisles,
    BasketSeed[] ThemedBaskets,
    ProductSeed[] Products,
    Dictionary<string, Dictionary<string, int>> PopularSearches,
    CouponSeed[] Coupons,
    CardSeed[] Cards,
    AccountSeed[] Accounts,
    AddressSeed[] Addresses,
    AdSeed[] Ads,
    PageSeed[] Pages)
{
    public static SeedData Load(string path)
        => JsonSerializer.Deserialize<SeedData>(File.ReadAllText(path), new JsonSerializerOptions(JsonSerializerDefaults.Web))!;
}

public record VersionSeed(string Android, string AndroidDeprecated, string Ios, string IosDeprecated, string BuildNumber);

/// <summary>Hours are "HH:mm-HH:mm", one a day from Monday to Sunday.</summary>
public record StoreSeed(long Id, long BannerId, string Name, string CivicAddress, string Street, string City, string Province,
    string PostalCode, string Phone, string Fax, double Latitude, double Longitude, bool Open24H, bool Parking, bool Active,
    bool Ecommerce, int LoyaltyProgram, long ValroliaStoreId, bool ProductFinder, string[] Hours,
    StoreServiceSeed[] Services, SpecialDaySeed[] SpecialDays);

public record StoreServiceSeed(long OfferedId, string Id, string Phone, string[]? Hours);

/// <summary>A day with other hours than the week's; Hours null: closed that day.</summary>
public record SpecialDaySeed(int InDays, string? Hours);

public record ServiceSeed(string Id, string Category, Text Name);

public record ServiceCategorySeed(string Id, Text Name);

public record AisleSeed(string Id, Text Name, string Slug, AisleSeed[]? Children);

public record BasketSeed(string Id, Text Name, string Slug, string[] Skus);

public record ProductSeed(string Sku, Text Name, string Brand, string Format, string Aisle, decimal Price, decimal? SalePrice,
    int Points, Text? Promo, int MaxQuantity, bool InStock, string? Variant, string[] Barcodes, bool Flyer, bool Alcohol);

public record CouponSeed(string TypeId, string EligibilityId, Text Title, Text Description, Text Info, Text Legal,
    int StartsInDays, int EndsInDays, decimal Dollars, int Points, bool CannotUnclip, bool MobileOnly, string Banner);

/// <summary>Program: 1 Dortevik, 2 AirMiles, 3 ThunderBucks (the API's loyalty program numbers). Account: the e-mail of
/// the account the card is linked to, or null.</summary>
public record CardSeed(string Number, int Program, string Type, string? PostalCode, AddressSeed? Address, int BirthYear,
    string? Account, bool Legacy, int CreatedDaysAgo, int Points, uint CashBalance, uint DreamBalance);

/// <summary>Token: the bearer token the sign-in hands out for this account.</summary>
public record AccountSeed(string Token, string Email, string FirstName, string LastName, int LoyaltyProgram, long? StoreId,
    bool TermsAccepted, bool Ereceipt, bool Substitution, AddressSeed? Address, EntrySeed[] Favourites, OrderSeed[] Orders,
    string[] ClippedCoupons, string[] UsedCoupons);

public record EntrySeed(string Sku, int Qty);

public record OrderSeed(string Id, int DaysAgo, string Status, string Type, string Service, long StoreId, EntrySeed[] Entries);

public record AddressSeed(string Line1, string? Line2, string City, string Province, string PostalCode);

public record AdSeed(string Id, string Section, Text Title, Text Subtitle, Text Button, string Page, string? Province);

/// <summary>A web page the app opens. Key: its name in the pages answer (null: reached another way). Kind: what it shows.
/// Path: per language, relative to the server; {name} stands for a value, the last one for the rest of the path.</summary>
public record PageSeed(string? Key, string Kind, Text Path, Text Title);
