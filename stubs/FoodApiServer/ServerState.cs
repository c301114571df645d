// Stand-in for the grocery API server (its memory): accounts, web sessions, carts, favourites, orders, cards, coupon
// clips and biometric devices, seeded from seed.json, and the rules the answers are computed by. Every call locks the
// one state, so the answers follow the calls in the order they arrive.
using System.Globalization;
using System.Text;

namespace FoodApiServer;

public class Entry
{
    public int Number;
    public string Sku = "";
    public int Qty;
    public bool Substitution;
    public string? ConfigurationCode;
    public string? OptionCode;
}

public class Cart
{
    public readonly List<Entry> Entries = new();
    public int NextNumber;
    /// <summary>The pickup time slot booked on the website's time-slot page, if any.</summary>
    public DateTime? Slot;
    public int TotalProducts => Entries.Sum(x => x.Qty);
    public int TotalDifferentProducts => Entries.Count;
}

public class Order
{
    public string Id = "";
    public DateTime Date;
    public string Status = "";
    public string Type = "";
    public string Service = "";
    public long StoreId;
    public List<Entry> Entries = new();
}

public class Account
{
    public long Id;
    public string Token = "";
    public string Email = "";
    public string FirstName = "";
    public string LastName = "";
    public int LoyaltyProgram;
    public long? StoreId;
    public bool TermsAccepted;
    public bool Ereceipt;
    public bool Substitution;
    public AddressSeed? Address;
    public readonly Cart Cart = new();
    public readonly Cart Favourites = new();
    public readonly List<Order> Orders = new();
    /// <summary>Coupon type id -> clip id.</summary>
    public readonly Dictionary<string, string> Clips = new();
    public readonly HashSet<string> UsedCoupons = new();
}

public class Session
{
    public string Id = "";
    public Account? Account;
    public long? StoreId;
    public readonly Cart Cart = new();
}

public class Card
{
    public CardSeed Seed = null!;
    public Account? Owner;
    public string Status = "ACTIVE";
    public bool Consent;
    public AddressSeed? Address;
    /// <summary>When the holder last signed in to the AirMiles partner (linking the card, or its sign-in page).</summary>
    public DateTime? AirMilesSignIn;
}

public record Device(string Id, Account Owner, string Name, string PublicKey);

public class ServerState
{
    public const string SessionCookie = "JSESSIONID";

    public readonly SeedData Seed;
    public readonly DateTime Today = DateTime.Today;
    public readonly Dictionary<string, ProductSeed> Products;
    public readonly List<Account> Accounts = new();
    public readonly List<Card> Cards;
    public readonly Dictionary<string, Session> Sessions = new();
    public readonly Dictionary<string, Device> Devices = new();
    public readonly Dictionary<string, string> Challenges = new();
    /// <summary>Language -> searched text -> how many searches found products.</summary>
    public readonly Dictionary<string, Dictionary<string, int>> Searches;
    public bool Maintenance;
    /// <summary>How long an AirMiles partner sign-in lasts.</summary>
    public TimeSpan AirMilesSession = TimeSpan.FromMinutes(30);
    private long _nextId = 1000;

    public ServerState(SeedData seed)
    {
        Seed = seed;
        Products = seed.Products.ToDictionary(x => x.Sku);
        Searches = seed.PopularSearches.ToDictionary(x => x.Key, x => new Dictionary<string, int>(x.Value));
        foreach (var a in seed.Accounts)
        {
            var account = new Account
            {
                Id = NextId(), Token = a.Token, Email = a.Email, FirstName = a.FirstName, LastName = a.LastName,
                LoyaltyProgram = a.LoyaltyProgram, StoreId = a.StoreId, TermsAccepted = a.TermsAccepted, Ereceipt = a.Ereceipt,
                Substitution = a.Substitution, Address = a.Address
            };
            foreach (var f in a.Favourites)
                Add(account.Favourites, f.Sku, f.Qty, false, null, null);
            account.Orders.AddRange(a.Orders.Select(o => new Order
            {
                Id = o.Id, Date = Today.AddDays(-o.DaysAgo).AddHours(10), Status = o.Status, Type = o.Type, Service = o.Service,
                StoreId = o.StoreId, Entries = o.Entries.Select((e, i) => new Entry { Number = i, Sku = e.Sku, Qty = e.Qty }).ToList()
            }));
            foreach (var c in a.ClippedCoupons)
                account.Clips[c] = $"CL{NextId()}";
            account.UsedCoupons.UnionWith(a.UsedCoupons);
            Accounts.Add(account);
        }
        Cards = seed.Cards.Select(c => new Card
        {
            Seed = c, Address = c.Address, Owner = Accounts.FirstOrDefault(a => a.Email == c.Account), Consent = c.Account != null
        }).ToList();
    }

    public long NextId() => ++_nextId;

    public StoreSeed? Store(long? id) => Seed.Stores.FirstOrDefault(x => x.Id == id);

    /// <summary>
    /// The account a sign-in token stands for. A token no account holds yet is a new user: its account is made now,
    /// with the email and names the token's sign-in user has (the seeded user of that token, as the sign-in service
    /// knows it; a deleted account's user signs up again under them) and the terms accepted at sign-up.
    /// </summary>
    public Account AccountOf(string token, out bool created)
    {
        var account = Accounts.FirstOrDefault(x => x.Token == token);
        created = account == null;
        var user = Seed.Accounts.FirstOrDefault(x => x.Token == token);
        if (account == null)
            Accounts.Add(account = new Account
            {
                Id = NextId(), Token = token, Email = user?.Email ?? "", FirstName = user?.FirstName ?? "", LastName = user?.LastName ?? "",
                TermsAccepted = true
            });
        return account;
    }

    public Account? AccountOfBearer(HttpRequest request)
    {
        var header = request.Headers.Authorization.ToString();
        return header.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase)
            ? Accounts.FirstOrDefault(x => x.Token == header[7..].Trim())
            : null;
    }

    public Session NewSession(Account? account, long? storeId)
    {
        var session = new Session { Id = Guid.NewGuid().ToString("N").ToUpperInvariant(), Account = account, StoreId = storeId };
        Sessions[session.Id] = session;
        return session;
    }

    public Session? SessionOf(HttpRequest request)
        => request.Cookies.TryGetValue(SessionCookie, out var id) && Sessions.TryGetValue(id, out var session) ? session : null;

    public Cart CartOf(Session session) => session.Account?.Cart ?? session.Cart;

    public IEnumerable<Card> CardsOf(Account account) => Cards.Where(x => x.Owner == account && x.Status == "ACTIVE");

    /// <summary>
    /// Adds a quantity of a product to a cart (or a favourites list): an entry of the same product takes the quantity,
    /// otherwise the product gets a new entry number. The answer's status says why nothing changed.
    /// </summary>
    public (Entry? Entry, string Status) Add(Cart cart, string sku, int qty, bool substitution, string? configuration, string? option)
    {
        if (!Products.TryGetValue(sku ?? "", out var product))
            return (null, "UNAVAILABLE");
        if (!product.InStock)
            return (null, "NO_STOCK");
        var entry = cart.Entries.FirstOrDefault(x => x.Sku == sku);
        if ((entry?.Qty ?? 0) + qty > product.MaxQuantity || qty <= 0)
            return (entry, "MAX_ORDER_QUANTITY_EXCEEDED");
        if (entry == null)
            cart.Entries.Add(entry = new Entry { Number = cart.NextNumber++, Sku = sku! });
        entry.Qty += qty;
        entry.Substitution = substitution;
        (entry.ConfigurationCode, entry.OptionCode) = (configuration ?? entry.ConfigurationCode, option ?? entry.OptionCode);
        return (entry, "SUCCESS");
    }

    /// <summary>Sets an entry's quantity; more than the product allows leaves it as it is.</summary>
    public string Update(Entry entry, int qty, bool substitution, string? configuration, string? option)
    {
        if (qty > Products[entry.Sku].MaxQuantity || qty <= 0)
            return "MAX_ORDER_QUANTITY_EXCEEDED";
        (entry.Qty, entry.Substitution) = (qty, substitution);
        (entry.ConfigurationCode, entry.OptionCode) = (configuration ?? entry.ConfigurationCode, option ?? entry.OptionCode);
        return "SUCCESS";
    }

    /// <summary>Available, AvailableSoon, Clipped, ClippedNotUnclipable or Burned for this account; null once ended.</summary>
    public string? CouponStatus(Account account, CouponSeed coupon)
    {
        if (account.UsedCoupons.Contains(coupon.TypeId))
            return "Burned";
        if (coupon.EndsInDays < 0)
            return null;
        if (account.Clips.ContainsKey(coupon.TypeId))
            return coupon.CannotUnclip ? "ClippedNotUnclipable" : "Clipped";
        return coupon.StartsInDays > 0 ? "AvailableSoon" : "Available";
    }

    /// <summary>
    /// The card linking rules: a card the server doesn't know is invalid; an account holds one active card; a card
    /// belongs to one account; a card with a postal code on file links only with that postal code. Answers the error
    /// code (the API's) or null when the card may be linked.
    /// </summary>
    public string? CheckCard(Account account, string? number, string? postalCode, out Card? card)
    {
        var digits = new string((number ?? "").Where(char.IsDigit).ToArray());
        card = Cards.FirstOrDefault(x => x.Seed.Number == digits && x.Status == "ACTIVE");
        if (card == null)
            return "WAPIECRD008";
        if (CardsOf(account).Any())
            return "WAPIECRD004";
        if (card.Owner != null && card.Owner != account)
            return "WAPIECRD012";
        if (!string.IsNullOrWhiteSpace(postalCode) && card.Seed.PostalCode != null && Fold(postalCode) != Fold(card.Seed.PostalCode))
            return "WAPIECRD006";
        return null;
    }

    /// <summary>The card's AirMiles partner sign-in is still on.</summary>
    public bool HasAirMilesSession(Card card) => card.AirMilesSignIn is { } at && DateTime.Now - at < AirMilesSession;

    public decimal PriceOf(ProductSeed product) => product.SalePrice ?? product.Price;

    public static string Money(decimal value, string lang)
        => lang == "fr" ? value.ToString("0.00", CultureInfo.GetCultureInfo("fr-CA")) + " $" : "$" + value.ToString("0.00", CultureInfo.InvariantCulture);

    /// <summary>Lower case without accents, spaces or dashes: what two spellings of a search share.</summary>
    public static string Fold(string value)
    {
        var sb = new StringBuilder();
        foreach (var c in value.Normalize(NormalizationForm.FormD))
            if (CharUnicodeInfo.GetUnicodeCategory(c) != UnicodeCategory.NonSpacingMark && c != ' ' && c != '-')
                sb.Append(char.ToLowerInvariant(c));
        return sb.ToString();
    }

    /// <summary>Every word of the search is in the text (accents and case aside).</summary>
    public static bool Matches(string text, string search)
        => search.Split(' ', StringSplitOptions.RemoveEmptyEntries).All(word => Fold(text).Contains(Fold(word)));

    public IEnumerable<ProductSeed> Search(string text, string lang)
        => Seed.Products.Where(p => Matches($"{p.Name[lang]} {p.Brand}", text));

    public AisleSeed? Aisle(string id) => Flatten(Seed.Aisles).FirstOrDefault(x => x.Id == id);

    public static IEnumerable<AisleSeed> Flatten(IEnumerable<AisleSeed>? aisles)
        => aisles?.SelectMany(x => Flatten(x.Children).Prepend(x)) ?? [];

    /// <summary>The products of an aisle and of the aisles under it.</summary>
    public IEnumerable<ProductSeed> ProductsIn(AisleSeed aisle)
    {
        var ids = Flatten([aisle]).Select(x => x.Id).ToHashSet();
        return Seed.Products.Where(x => ids.Contains(x.Aisle));
    }

    /// <summary>The first-level aisle a product's aisle is under.</summary>
    public AisleSeed RootAisleOf(ProductSeed product)
        => Seed.Aisles.FirstOrDefault(root => Flatten([root]).Any(x => x.Id == product.Aisle)) ?? Seed.Aisles[0];

    /// <summary>The page of that kind and its path in the language, with the values put in (a value's "/" stays a
    /// path separator: a template's last value takes the rest of the path, e.g. a second-level aisle's slug).</summary>
    public string PagePath(string kind, string lang, params (string Name, string Value)[] values)
    {
        var path = Seed.Pages.First(x => x.Kind == kind).Path[lang];
        foreach (var (name, value) in values)
            path = path.Replace("{" + name + "}", Uri.EscapeDataString(value).Replace("%2F", "/"));
        return path;
    }
}
