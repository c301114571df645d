// Stand-in for the grocery API server (its web API, api/web/v1/{lang}/...): the calls of 010's ApiGateway that ride
// on the web session. POST web-session sets the JSESSIONID cookie; every other call here needs it (401 without).
// The session is anonymous (a store) or signed in (the account of the sign-in's bearer token). Error answers carry
// the codes ApiGateway maps: {errors:[{code,message}],path}.
using System.IO.Compression;
using System.Text;
using System.Text.Json;

namespace FoodApiServer;

public record StoreBody(long? StoreId);
public record OptionsBody(string? PickingConfigurationCode, string? PickingOptionCode);
public record EntryBody(string? Sku, int Qty, bool Substitution, OptionsBody? Options);
public record EntriesBody(EntryBody[]? Products);
public record EntryWrapBody(EntryBody? Entry);
public record FavouriteBody(EntryBody? Product);
public record SkusBody(string[]? Skus);
public record CardAddressBody(string? Address1, string? Address2, string? City, string? PostalCode, string? ProvinceId);
public record PersonalInfoBody(int BirthYear);
public record LinkBody(CardAddressBody? Address, string? CardNumber, string? PostalCode, PersonalInfoBody? PersonalInfo, bool ConsentToCommunications);
public record DeactivateBody(string? CardNumber, bool WasStolen);
public record ConsentBody(bool Consent);
public record ClipItemBody(string? CouponTypeId);
public record ClipBody(ClipItemBody[]? Coupons);
public record UnclipBody(string? CouponId, string? CouponStatus, bool MobileOnly);

public static class WebApi
{
    static readonly JsonSerializerOptions Options = new(JsonSerializerDefaults.Web);

    public static async Task<T?> Body<T>(HttpContext http) where T : class
    {
        try { return await JsonSerializer.DeserializeAsync<T>(http.Request.Body, Options); }
        catch (JsonException) { return null; }
    }

    public static string Lang(string lang) => lang == "fr" ? "fr" : "en";

    public static string Base(HttpRequest request) => $"{request.Scheme}://{request.Host}/";

    public static IResult Fail(HttpContext http, int status, string code, string message)
        => Results.Json(ApiShapes.Error(code, message, http.Request.Path), statusCode: status);

    /// <summary>Runs a call of the session (and, with needsAccount, of a signed-in session) under the state's lock.</summary>
    static IResult Web(ServerState s, HttpContext http, string lang, bool needsAccount, Func<Ctx, IResult> call)
    {
        lock (s)
        {
            var session = s.SessionOf(http.Request);
            if (session == null)
                return Fail(http, 401, "WAPIESES002", "No web session: POST web-session first");
            if (needsAccount && session.Account == null)
                return Fail(http, 401, "WAPIESES003", "This call needs a signed-in session");
            return call(new Ctx(Lang(lang), Base(http.Request), session, session.Account));
        }
    }

    public static bool HasCart(ServerState s, Session session) => s.Store(session.StoreId)?.Ecommerce == true;

    static object Totals(Cart cart) => new { totalProducts = cart.TotalProducts, totalDifferentProducts = cart.TotalDifferentProducts };

    static object EntryResult(Entry? entry, string sku, string status)
        => new { entryNumber = entry?.Number ?? -1, sku, qty = entry?.Qty ?? 0, substitution = entry?.Substitution ?? false, status };

    public static void Map(WebApplication app, ServerState s)
    {
        var api = app.MapGroup("api/web/v1/{lang}");

        api.MapPost("web-session", async (HttpContext http, string lang) =>
        {
            var body = await Body<StoreBody>(http);
            lock (s)
            {
                var token = http.Request.Headers.Authorization.ToString();
                var previous = s.SessionOf(http.Request);
                Session session;
                object answer;
                if (!token.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase))
                {
                    if (s.Store(body?.StoreId) == null)
                        return Fail(http, 400, "WAPIESES004", $"Unknown store {body?.StoreId}");
                    session = s.NewSession(null, body!.StoreId);
                    // A new anonymous session (another store, a refresh) keeps the anonymous cart and its entry numbers.
                    if (previous != null && previous.Account == null)
                    {
                        session.Cart.Entries.AddRange(previous.Cart.Entries);
                        session.Cart.NextNumber = previous.Cart.NextNumber;
                    }
                    answer = new { anomymousId = session.Id };
                }
                else
                {
                    var account = s.AccountOf(token[7..].Trim(), out var created);
                    if (!account.TermsAccepted)
                        return Fail(http, 400, "TermsAndConditionsNotAccepted",
                            Base(http.Request) + s.PagePath("terms", Lang(lang), ("account", $"{account.Id}")));
                    // What the shopper put in the cart before signing in joins the account's cart.
                    if (previous?.Account == null)
                        foreach (var e in previous?.Cart.Entries ?? [])
                            s.Add(account.Cart, e.Sku, Math.Min(e.Qty, s.Products[e.Sku].MaxQuantity - (account.Cart.Entries.FirstOrDefault(x => x.Sku == e.Sku)?.Qty ?? 0)),
                                e.Substitution, e.ConfigurationCode, e.OptionCode);
                    session = s.NewSession(account, account.StoreId ?? previous?.StoreId);
                    answer = new { anomymousId = previous?.Id, newUser = created ? ApiShapes.UserDetails(s, account) : null };
                }
                if (previous != null)
                    s.Sessions.Remove(previous.Id);
                http.Response.Cookies.Append(ServerState.SessionCookie, session.Id, new CookieOptions { Path = "/", HttpOnly = true });
                return Results.Json(answer);
            }
        });

        // -- Account --
        api.MapGet("accounts", (HttpContext http, string lang, string? informationType) => Web(s, http, lang, true, c =>
            informationType == "USER_DETAILS"
                ? Results.Json(ApiShapes.UserDetails(s, c.Account!))
                : Fail(http, 400, "WAPIEACC001", $"Unknown information type {informationType}")));

        api.MapDelete("accounts", (HttpContext http, string lang, string? deleteRequestType) => Web(s, http, lang, true, c =>
        {
            var account = c.Account!;
            if (deleteRequestType != "DELETE_ACCOUNT")
                return Fail(http, 400, "WAPIEACC001", $"Unknown delete request type {deleteRequestType}");
            if (account.Orders.Any(o => o.Status == "IN_DELIVERY"))
                return Fail(http, 500, "WAPIEACC006", "An order on its way keeps the account from being deleted");
            s.Accounts.Remove(account);
            foreach (var card in s.Cards.Where(x => x.Owner == account))
                card.Owner = null;
            foreach (var id in s.Sessions.Where(x => x.Value.Account == account).Select(x => x.Key).ToList())
                s.Sessions.Remove(id);
            return Results.Ok();
        }));

        api.MapPut("accounts/stores", async (HttpContext http, string lang) =>
        {
            var body = await Body<StoreBody>(http);
            return Web(s, http, lang, false, c =>
            {
                var store = s.Store(body?.StoreId);
                if (store == null)
                    return Fail(http, 400, "WAPIEACC003", $"Unknown store {body?.StoreId}");
                // A member shops in the stores of the program of the card: without an active card any store will do.
                if (c.Account?.LoyaltyProgram is 1 or 2 or 3 && store.LoyaltyProgram != c.Account.LoyaltyProgram && s.CardsOf(c.Account).Any())
                    return Fail(http, 403, "WAPIEACC004", c.Lang == "fr" ? "Le programme de fidélité du magasin n'est pas celui du compte" : "The store's loyalty program is not the account's");
                if (c.Account != null)
                    c.Account.StoreId = store.Id;
                c.Session!.StoreId = store.Id;
                return Results.Ok();
            });
        });

        // -- Cards --
        api.MapGet("cards", (HttpContext http, string lang) => Web(s, http, lang, true, c =>
            s.CardsOf(c.Account!).Any()
                ? Results.Json(ApiShapes.Membership(s, c.Account!))
                : Fail(http, 400, "WAPIECRD009", "The account has no card")));

        api.MapGet("cards/validate", (HttpContext http, string lang) => Web(s, http, lang, true, c =>
        {
            string? postalCode = http.Request.Query["postal-code"];
            var error = s.CheckCard(c.Account!, http.Request.Query["card-number"], postalCode, out var card);
            if (error != null)
                return Fail(http, 400, error, CardMessage(error, c.Lang));
            // A partner program's card (legacy) goes on to the account's address check, where its holder's address
            // and postal code are filled in; the brand's card asks for the postal code it was issued with first.
            var legacy = card!.Seed.Legacy;
            var askPostalCode = !legacy && string.IsNullOrWhiteSpace(postalCode) && card.Seed.PostalCode != null;
            return Results.Json(new
            {
                askPostalCode,
                nextStep = legacy ? "accountAddressCheck" : askPostalCode ? "validate" : "link",
                showConsent = !card!.Consent,
                cardAddress = askPostalCode ? null : ApiShapes.CardAddress(card.Address),
                personalInfo = askPostalCode ? null : new { birthYear = card.Seed.BirthYear }
            });
        }));

        // A Dortevik link (with personal info) answers its errors as 400, a legacy card's link as 500.
        api.MapPost("cards/link", async (HttpContext http, string lang) =>
        {
            var body = await Body<LinkBody>(http);
            return Web(s, http, lang, true, c =>
            {
                var status = body?.PersonalInfo == null ? 500 : 400;
                var error = s.CheckCard(c.Account!, body?.CardNumber, body?.PostalCode, out var card);
                if (error != null)
                    return Fail(http, status, error, CardMessage(error, c.Lang));
                var a = body!.Address;
                var address = string.IsNullOrWhiteSpace(a?.Address1) ? card!.Address
                    : new AddressSeed(a.Address1!, a.Address2, a.City ?? "", a.ProvinceId ?? "", a.PostalCode ?? body.PostalCode ?? "");
                if (address == null)
                    return Fail(http, status, "WAPIECRD011", CardMessage("WAPIECRD011", c.Lang));
                (card!.Owner, card.Consent, card.Address, card.AirMilesSignIn) = (c.Account, body.ConsentToCommunications, address, DateTime.Now);
                c.Account!.LoyaltyProgram = card.Seed.Program;
                c.Account.Address ??= address;
                return Results.Json(ApiShapes.Membership(s, c.Account));
            });
        });

        api.MapPut("cards/deactivate", async (HttpContext http, string lang) =>
        {
            var body = await Body<DeactivateBody>(http);
            return Web(s, http, lang, true, c =>
            {
                var card = s.CardsOf(c.Account!).FirstOrDefault(x => x.Seed.Number == body?.CardNumber);
                if (card == null)
                    return Fail(http, 400, "InvalidCardNumber", "The account has no such card");
                card.Status = body!.WasStolen ? "STOLEN" : "LOST";
                return Results.Json(ApiShapes.Membership(s, c.Account!));
            });
        });

        // Unlinking is for the partner programs' cards; the brand's own card is reported lost or stolen instead.
        api.MapDelete("cards", (HttpContext http, string lang) => Web(s, http, lang, true, c =>
        {
            var cards = s.CardsOf(c.Account!).ToList();
            if (!cards.Any())
                return Fail(http, 400, "WAPIECRD009", "The account has no card");
            if (c.Account!.LoyaltyProgram == 1)
                return Fail(http, 400, "LoyaltyProgramNotSupported", "This program's card can't be unlinked");
            cards.ForEach(x => x.Owner = null);
            c.Account.LoyaltyProgram = 4;
            return Results.Ok();
        }));

        api.MapPut("consents/ereceipt", async (HttpContext http, string lang) =>
        {
            var body = await Body<ConsentBody>(http);
            return Web(s, http, lang, true, c => { c.Account!.Ereceipt = body?.Consent == true; return Results.Ok(); });
        });

        // The balance is the partner's: it needs the holder's AirMiles sign-in, made when
        // the card is linked or on the AirMiles sign-in page, which lasts AirMilesSession.
        api.MapGet("cards/air-miles/balance", (HttpContext http, string lang) => Web(s, http, lang, true, c =>
            s.CardsOf(c.Account!).FirstOrDefault(x => x.Seed.Program == 2) is not { } card
                ? Fail(http, 401, "WAPIECRD018", "Link an AirMiles card first")
                : !s.HasAirMilesSession(card)
                    ? Fail(http, 500, "WAPIECRD010", c.Lang == "fr" ? "La session AIR MILES a expiré" : "The AIR MILES session has expired")
                    : Results.Json(ApiShapes.AirMilesBalance(card))));

        // -- Aisles --
        api.MapGet("categories/aisles", (HttpContext http, string lang, bool? firstLevelOnly) => Web(s, http, lang, false, c =>
            Results.Json(new { children = s.Seed.Aisles.Select((x, i) => ApiShapes.Aisle(s, c, x, i + 1, 1, firstLevelOnly != true)) })));

        api.MapGet("categories", (HttpContext http, string lang) => Web(s, http, lang, false, c =>
            Results.Json(new { aisle = new { children = s.Seed.Aisles.Select((x, i) => ApiShapes.Aisle(s, c, x, i + 1, 1, true)) } })));

        api.MapGet("categories/themed-baskets", (HttpContext http, string lang) => Web(s, http, lang, false, c =>
            Results.Json(new { children = s.Seed.ThemedBaskets.Select((x, i) => ApiShapes.Basket(s, c, x, i + 1)) })));

        // -- Products --
        // The flyer's products, those the account bought before first.
        api.MapGet("products/search/flyer", (HttpContext http, string lang, int currentPage, int pageSize) => Web(s, http, lang, false, c =>
        {
            var bought = Bought(c.Account);
            return Results.Json(ApiShapes.Page(s, c, s.Seed.Products.Where(x => x.Flyer).OrderByDescending(x => bought.Contains(x.Sku)),
                currentPage, pageSize, "flyer"));
        }));

        // Usuals: what the account bought in two orders or more, the most bought first.
        api.MapGet("products/search/usuals", (HttpContext http, string lang, int currentPage, int pageSize) => Web(s, http, lang, false, c =>
            Results.Json(ApiShapes.Page(s, c, Purchases(s, c.Account).GroupBy(x => x).Where(g => g.Count() > 1)
                .OrderByDescending(g => g.Count()).Select(g => s.Products[g.Key]), currentPage, pageSize, "usuals"))));

        api.MapGet("products/purchases", (HttpContext http, string lang, int currentPage, int pageSize) => Web(s, http, lang, true, c =>
            Results.Json(ApiShapes.Page(s, c, Purchases(s, c.Account).Distinct().Select(x => s.Products[x]).OrderBy(x => x.Name[c.Lang]),
                currentPage, pageSize, "purchases"))));

        api.MapPost("products/search/skus", async (HttpContext http, string lang) =>
        {
            var body = await Body<SkusBody>(http);
            return Web(s, http, lang, false, c => Results.Json(new
            {
                products = (body?.Skus ?? []).Where(s.Products.ContainsKey).Select(x => ApiShapes.Product(s, c, s.Products[x])),
                shopTrackingContext = new { webPage = "skus" }
            }));
        });

        // Each search that finds products counts for the popular searches of its language.
        api.MapGet("products/search/autocomplete", (HttpContext http, string lang, string? freeText) => Web(s, http, lang, false, c =>
        {
            var text = (freeText ?? "").Trim().ToLowerInvariant();
            var found = text.Length == 0 ? [] : s.Search(text, c.Lang).ToList();
            if (found.Any())
                s.Searches[c.Lang][text] = s.Searches[c.Lang].GetValueOrDefault(text) + 1;
            var suggestions = found.Select(x => x.Name[c.Lang].ToLowerInvariant())
                .Concat(ServerState.Flatten(s.Seed.Aisles).Where(x => ServerState.Matches(x.Name[c.Lang], text)).Select(x => x.Name[c.Lang].ToLowerInvariant()))
                .Distinct().Take(5)
                .ToDictionary(x => x, x => s.PagePath("search", c.Lang, ("keyword", x)));
            return Results.Json(new { suggestions, products = found.Take(5).Select(x => ApiShapes.Product(s, c, x)), nbrResults = found.Count });
        }));

        api.MapGet("products/search/variants/{sku}", (HttpContext http, string lang, string sku, string? genericId) => Web(s, http, lang, false, c =>
        {
            var variant = string.IsNullOrEmpty(genericId) ? s.Products.GetValueOrDefault(sku)?.Variant : genericId;
            return Results.Json(s.Seed.Products.Where(x => variant != null && x.Variant == variant && x.Sku != sku).Select(x => ApiShapes.Product(s, c, x)));
        }));

        // A barcode no product has: an empty answer.
        api.MapGet("products/search/barcode/{barcode}", (HttpContext http, string lang, string barcode) => Web(s, http, lang, false, c =>
            s.Seed.Products.FirstOrDefault(x => x.Barcodes.Contains(barcode)) is { } p ? Results.Json(ApiShapes.Product(s, c, p)) : Results.NoContent()));

        api.MapGet("suggestions/search", (HttpContext http, string lang) => Web(s, http, lang, false, c => Results.Json(new
        {
            header = c.Lang == "fr" ? "Recherches populaires" : "Popular searches",
            suggestions = s.Searches[c.Lang].OrderByDescending(x => x.Value).Take(5).ToDictionary(x => x.Key, x => s.PagePath("search", c.Lang, ("keyword", x.Key)))
        })));

        // -- Cart: the signed-in account's, or the anonymous session's; only a store that sells online has one. --
        api.MapGet("carts", (HttpContext http, string lang) => Web(s, http, lang, false, c =>
            HasCart(s, c.Session!)
                ? Results.Json(ApiShapes.Cart(s, c, c.Session!.Id, s.CartOf(c.Session!), c.Session!.StoreId, "PICKUP", s.CartOf(c.Session!).Slot))
                : Fail(http, 400, "WAPIECRT001", "The store doesn't sell online: no cart")));

        api.MapPost("carts/entries", async (HttpContext http, string lang) =>
        {
            var body = await Body<EntriesBody>(http);
            return Web(s, http, lang, false, c =>
            {
                if (!HasCart(s, c.Session!))
                    return Fail(http, 404, "WAPIECRT001", "The store doesn't sell online: no cart");
                var cart = s.CartOf(c.Session!);
                var products = (body?.Products ?? []).Select(x =>
                {
                    var (entry, status) = s.Add(cart, x.Sku!, x.Qty, x.Substitution, x.Options?.PickingConfigurationCode, x.Options?.PickingOptionCode);
                    return EntryResult(entry, x.Sku!, status);
                }).ToList();
                return Results.Json(new { cart.TotalProducts, cart.TotalDifferentProducts, products });
            });
        });

        api.MapPatch("carts/entries/{index:int}", async (HttpContext http, string lang, int index) =>
        {
            var body = await Body<EntryWrapBody>(http);
            return Web(s, http, lang, false, c =>
            {
                var cart = s.CartOf(c.Session!);
                var entry = cart.Entries.FirstOrDefault(x => x.Number == index);
                if (!HasCart(s, c.Session!) || entry == null)
                    return Fail(http, 404, "WAPIECRT002", $"The cart has no entry {index}");
                var e = body?.Entry;
                var status = s.Update(entry, e?.Qty ?? 0, e?.Substitution ?? entry.Substitution, e?.Options?.PickingConfigurationCode, e?.Options?.PickingOptionCode);
                return Results.Json(new { cartEntryResult = EntryResult(entry, entry.Sku, status), cart.TotalProducts, cart.TotalDifferentProducts });
            });
        });

        api.MapDelete("carts/entries/{index:int}", (HttpContext http, string lang, int index) => Web(s, http, lang, false, c =>
        {
            var cart = s.CartOf(c.Session!);
            if (!HasCart(s, c.Session!) || cart.Entries.RemoveAll(x => x.Number == index) == 0)
                return Fail(http, 404, "WAPIECRT002", $"The cart has no entry {index}");
            return Results.Json(Totals(cart));
        }));

        api.MapDelete("carts/entries", (HttpContext http, string lang) => Web(s, http, lang, false, c =>
        {
            s.CartOf(c.Session!).Entries.Clear();
            return Results.Ok();
        }));

        // -- Favourites: grouped by the first-level aisle of each product. --
        api.MapGet("favourites", (HttpContext http, string lang) => Web(s, http, lang, true, c => Results.Json(new
        {
            aisles = c.Account!.Favourites.Entries.GroupBy(x => s.RootAisleOf(s.Products[x.Sku])).Select(g => new
            {
                aisleId = g.Key.Id,
                name = g.Key.Name[c.Lang],
                totalProducts = g.Count(),
                products = g.Select(x => new
                {
                    entryNumber = x.Number,
                    quantity = x.Qty,
                    product = ApiShapes.Product(s, c, s.Products[x.Sku]),
                    options = x.ConfigurationCode == null ? null : new { pickingConfigurationCode = x.ConfigurationCode, pickingOptionCode = x.OptionCode }
                })
            })
        })));

        api.MapPost("favourites/entries", async (HttpContext http, string lang) =>
        {
            var body = await Body<FavouriteBody>(http);
            return Web(s, http, lang, true, c =>
            {
                var p = body?.Product;
                var favourites = c.Account!.Favourites;
                var entry = favourites.Entries.FirstOrDefault(x => x.Sku == p?.Sku);
                var status = entry != null
                    ? s.Update(entry, Math.Max(p!.Qty, 1), p.Substitution, p.Options?.PickingConfigurationCode, p.Options?.PickingOptionCode)
                    : s.Add(favourites, p?.Sku!, Math.Max(p?.Qty ?? 1, 1), p?.Substitution ?? false, p?.Options?.PickingConfigurationCode, p?.Options?.PickingOptionCode).Status;
                return status == "UNAVAILABLE" ? Fail(http, 400, "WAPIEFAV001", $"Unknown product {p?.Sku}") : Results.Ok();
            });
        });

        api.MapPatch("favourites/entries/{index:int}", async (HttpContext http, string lang, int index) =>
        {
            var body = await Body<EntryWrapBody>(http);
            return Web(s, http, lang, true, c =>
            {
                var entry = c.Account!.Favourites.Entries.FirstOrDefault(x => x.Number == index);
                if (entry == null)
                    return Fail(http, 404, "WAPIEFAV002", $"The favourites have no entry {index}");
                var e = body?.Entry;
                s.Update(entry, e?.Qty ?? entry.Qty, e?.Substitution ?? entry.Substitution, e?.Options?.PickingConfigurationCode, e?.Options?.PickingOptionCode);
                return Results.Ok();
            });
        });

        api.MapDelete("favourites/entries/{sku}", (HttpContext http, string lang, string sku) => Web(s, http, lang, true, c =>
            c.Account!.Favourites.Entries.RemoveAll(x => x.Sku == sku) > 0 ? Results.Ok() : Fail(http, 404, "WAPIEFAV002", $"{sku} is not a favourite")));

        // -- Coupons: the mobile clients send the bearer token (and the session cookie). --
        // Without an account the offers are shown as they stand for anyone (none clipped); clipping needs the account.
        api.MapGet("coupons", (HttpContext http, string lang) => Coupons(s, http, lang, (c, a) => Results.Json(ApiShapes.Coupons(s, a, c.Lang)), false));

        api.MapPut("coupons/clip", async (HttpContext http, string lang) =>
        {
            var body = await Body<ClipBody>(http);
            return Coupons(s, http, lang, (c, a) =>
            {
                var clipped = (body?.Coupons ?? []).Select(x =>
                {
                    var coupon = s.Seed.Coupons.FirstOrDefault(y => y.TypeId == x.CouponTypeId);
                    var status = coupon == null ? null : s.CouponStatus(a, coupon);
                    var error = status != "Available";
                    if (!error)
                        a.Clips[coupon!.TypeId] = $"CL{s.NextId()}";
                    return new { couponId = a.Clips.GetValueOrDefault(x.CouponTypeId ?? ""), couponTypeId = x.CouponTypeId, status = coupon == null ? null : s.CouponStatus(a, coupon), error };
                }).ToList();
                return Results.Json(new { couponStats = ApiShapes.Coupons(s, a, c.Lang), clippedCoupons = clipped });
            });
        });

        api.MapDelete("coupons/unclip", async (HttpContext http, string lang) =>
        {
            var body = await Body<UnclipBody>(http);
            return Coupons(s, http, lang, (c, a) =>
            {
                var typeId = a.Clips.FirstOrDefault(x => x.Value == body?.CouponId).Key;
                var coupon = s.Seed.Coupons.FirstOrDefault(x => x.TypeId == typeId);
                if (coupon == null || a.UsedCoupons.Contains(coupon.TypeId))
                    return Fail(http, 400, "WAPIECPN002", $"Coupon {body?.CouponId} is not clipped");
                if (coupon.CannotUnclip)
                    return Fail(http, 400, "WAPIECPN003", $"Coupon {body?.CouponId} can't be unclipped");
                a.Clips.Remove(coupon.TypeId);
                return Results.Json(ApiShapes.Coupons(s, a, c.Lang));
            });
        });

        // -- Orders --
        api.MapGet("orders", (HttpContext http, string lang, int currentPage, int pageSize, string? statuses) => Web(s, http, lang, true, c =>
        {
            var wanted = statuses?.Split(',', StringSplitOptions.RemoveEmptyEntries);
            var orders = c.Account!.Orders.Where(x => wanted == null || wanted.Contains(x.Status)).OrderByDescending(x => x.Date).ToList();
            pageSize = Math.Max(pageSize, 1);
            currentPage = Math.Max(currentPage, 1);
            return Results.Json(new
            {
                pagination = new { currentPage, pageSize, totalPages = (orders.Count + pageSize - 1) / pageSize, totalResults = orders.Count },
                orders = orders.Skip((currentPage - 1) * pageSize).Take(pageSize).Select(x => ApiShapes.Order(s, c, x))
            });
        }));

        // -- Wallet: passes of the account's card --
        api.MapGet("pass/google", (HttpContext http, string lang) => Web(s, http, lang, true, c =>
        {
            var card = s.CardsOf(c.Account!).FirstOrDefault();
            if (card == null)
                return Fail(http, 404, "WAPIEWAL004", "The account has no card");
            // The wallet's members are the brand's own program's: a partner program's card (legacy) has none there.
            if (card.Seed.Legacy)
                return Results.Json(new
                {
                    messages = new[] { new { code = "WAPIEWAL002", text = c.Lang == "fr" ? "Aucun membre du portefeuille pour cette carte" : "No wallet member for this card", fieldName = "cardNumber", severity = "ERROR" } }
                }, statusCode: 400);
            var pass = JsonSerializer.SerializeToUtf8Bytes(new { cardNumber = card.Seed.Number, program = card.Seed.Program, name = $"{c.Account!.FirstName} {c.Account.LastName}" });
            return Results.Json(new { googlePass = Convert.ToBase64String(pass).TrimEnd('=').Replace('+', '-').Replace('/', '_'), messages = Array.Empty<object>() });
        }));

        // An Apple pass is a zip of pass.json and its manifest (no signature: no certificate here).
        api.MapGet("pass/apple", (HttpContext http, string lang) => Web(s, http, lang, true, c =>
        {
            var card = s.CardsOf(c.Account!).FirstOrDefault();
            if (card == null)
                return Fail(http, 404, "WAPIEWAL004", "The account has no card");
            var pass = JsonSerializer.SerializeToUtf8Bytes(new
            {
                formatVersion = 1, serialNumber = card.Seed.Number, description = $"{c.Account!.FirstName} {c.Account.LastName}",
                organizationName = s.Store(c.Account.StoreId)?.Name ?? "",
                barcode = new { message = card.Seed.Number, format = "PKBarcodeFormatCode128", messageEncoding = "iso-8859-1" }
            });
            using var zip = new MemoryStream();
            using (var archive = new ZipArchive(zip, ZipArchiveMode.Create, true))
            {
                using (var entry = archive.CreateEntry("pass.json").Open()) entry.Write(pass);
                // The manifest lists each file of the package with the lowercase hex SHA-1 of its
                // bytes, as the pkpass format asks. That format also needs a signature file over
                // manifest.json, and Wallet refuses a package without one. So a device will not
                // add this pass; the answer only has the shape of a pass.
                var manifest = JsonSerializer.SerializeToUtf8Bytes(new Dictionary<string, string> { ["pass.json"] = Convert.ToHexStringLower(System.Security.Cryptography.SHA1.HashData(pass)) });
                using (var entry = archive.CreateEntry("manifest.json").Open()) entry.Write(manifest);
            }
            return Results.File(zip.ToArray(), "application/vnd.apple.pkpass", "pass.pkpass");
        }));
    }

    static IResult Coupons(ServerState s, HttpContext http, string lang, Func<Ctx, Account, IResult> call, bool needsAccount = true)
    {
        lock (s)
        {
            var account = s.AccountOfBearer(http.Request) ?? s.SessionOf(http.Request)?.Account ?? (needsAccount ? null : new Account());
            return account == null
                ? Fail(http, 401, "WAPIESES003", "Coupons need a signed-in account")
                : call(new Ctx(Lang(lang), Base(http.Request), s.SessionOf(http.Request), account), account);
        }
    }

    static HashSet<string> Bought(Account? account)
        => account?.Orders.Where(x => x.Status != "CANCELLED").SelectMany(x => x.Entries).Select(x => x.Sku).ToHashSet() ?? [];

    /// <summary>Each product once per order the account got (cancelled ones aside).</summary>
    static IEnumerable<string> Purchases(ServerState s, Account? account)
        => account?.Orders.Where(x => x.Status != "CANCELLED").SelectMany(x => x.Entries.Select(e => e.Sku).Distinct()) ?? [];

    /// <summary>The card rule's message in the call's language.</summary>
    static string CardMessage(string code, string lang) => (code, lang) switch
    {
        ("WAPIECRD004", "fr") => "Le compte a déjà une carte",
        ("WAPIECRD004", _) => "The account already has a card",
        ("WAPIECRD006", "fr") => "Le code postal ne correspond pas à celui de la carte",
        ("WAPIECRD006", _) => "The postal code doesn't match the card's",
        ("WAPIECRD008", "fr") => "Numéro de carte invalide",
        ("WAPIECRD008", _) => "Invalid card number",
        ("WAPIECRD011", "fr") => "Une adresse est requise pour associer cette carte",
        ("WAPIECRD011", _) => "An address is needed to link this card",
        ("WAPIECRD012", "fr") => "La carte est associée à un autre compte",
        ("WAPIECRD012", _) => "The card is linked to another account",
        _ => code
    };
}
