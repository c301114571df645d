// Stand-in for the grocery website as the app's web views open it: plain HTML pages computed from the state (the cart
// page lists the session's cart, the checkout places the order, ...), found by the paths of the seed's pages; the cart,
// checkout, time slot and account pages offer the site's way out (a close control posting closeWebView), and the pages
// report to the app what was done on them as the site does (a script posting the event to jsBridge as the page loads:
// the cart's changes, the order placed, a product added or made a favourite, the AirMiles sign-in's balances, and the
// site's tracking of the item, checkout and purchase pages). Also the
// pictures the answers point at (images/...: a PNG drawn from the name), the maintenance address (503 while the switch
// is on) and the switch itself (POST admin/maintenance?on=true|false).
using System.Globalization;
using System.IO.Compression;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Text.Json;

namespace FoodApiServer;

public static class WebPages
{
    static string E(string? text) => WebUtility.HtmlEncode(text ?? "");

    static IResult Html(string title, string body, int status = 200)
        => Results.Content($"<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>{E(title)}</title></head><body><h1>{E(title)}</h1>{body}</body></html>",
            "text/html; charset=utf-8", Encoding.UTF8, status);

    /// <summary>The values a path gives a page's path template, or null when it isn't that page.</summary>
    static Dictionary<string, string>? Match(string template, string[] path)
    {
        var parts = template.Split('/');
        var last = parts[^1].StartsWith('{');
        if (path.Length < parts.Length || (!last && path.Length != parts.Length))
            return null;
        var values = new Dictionary<string, string>();
        for (var i = 0; i < parts.Length; i++)
        {
            if (parts[i].StartsWith('{'))
                values[parts[i].Trim('{', '}')] = i == parts.Length - 1 ? string.Join('/', path[i..]) : path[i];
            else if (!string.Equals(parts[i], path[i], StringComparison.OrdinalIgnoreCase))
                return null;
        }
        return values;
    }

    static string Products(ServerState s, Ctx c, IEnumerable<ProductSeed> products)
        => "<ul>" + string.Concat(products.Select(p => $"<li><a href=\"{E(c.Abs(s.PagePath("product", c.Lang, ("sku", p.Sku))))}\">{E(p.Name[c.Lang])}</a> "
            + $"{E(p.Format)} - {E(ServerState.Money(s.PriceOf(p), c.Lang))}</li>")) + "</ul>";

    static string Entries(ServerState s, Ctx c, IEnumerable<Entry> entries)
    {
        var list = entries.ToList();
        return list.Count == 0
            ? $"<p>{(c.Lang == "fr" ? "Vide" : "Empty")}</p>"
            : "<table>" + string.Concat(list.Select(e => $"<tr><td>{e.Qty}</td><td>{E(s.Products[e.Sku].Name[c.Lang])}</td>"
                + $"<td>{E(ServerState.Money(s.PriceOf(s.Products[e.Sku]) * e.Qty, c.Lang))}</td></tr>"))
              + $"<tr><td></td><td>Total</td><td>{E(ServerState.Money(ApiShapes.Total(s, list), c.Lang))}</td></tr></table>";
    }

    static string Account(ServerState s, Account? a)
        => a == null ? "<p>Sign in to see this page.</p>"
            : $"<p>{E(a.FirstName)} {E(a.LastName)}<br>{E(a.Email)}</p><p>{E(a.Address?.Line1)} {E(a.Address?.Line2)}<br>{E(a.Address?.City)} {E(a.Address?.Province)} {E(a.Address?.PostalCode)}</p>"
              + $"<p>Store: {E(s.Store(a.StoreId)?.Name)}</p><p>E-receipts: {(a.Ereceipt ? "yes" : "no")}; substitutions: {(a.Substitution ? "yes" : "no")}</p>"
              + "<ul>" + string.Concat(s.CardsOf(a).Select(x => $"<li>Card {E(x.Seed.Number)} ({E(x.Seed.Type)})</li>")) + "</ul>";

    /// <summary>The site's way out of a page the app shows: a control that posts the closeWebView event with its status
    /// to the object the app injects (jsBridge).</summary>
    static string Close(Ctx c, string status)
        => $"<p><button onclick=\"jsBridge.postMessage('{E($"{{\"event\":\"closeWebView\",\"status\":\"{status}\"}}")}')\">{(c.Lang == "fr" ? "Fermer" : "Close")}</button></p>";

    /// <summary>What the page reports to the app as it loads: a script posting the event to the object the app injects.
    /// </summary>
    static string Post(object message) => $"<script>jsBridge.postMessage('{JsonSerializer.Serialize(message)}')</script>";

    /// <summary>A control that sends the form to the page itself with the given query (a change made on the page).</summary>
    static string Form(string query, string text) => $"<form method=\"post\" action=\"?{E(query)}\"><button>{E(text)}</button></form>";

    /// <summary>The cart's entries as the site's tracking lists them.</summary>
    static Dictionary<string, object?> Ecommerce(ServerState s, IEnumerable<Entry> entries) => new()
    {
        ["currency"] = "CAD", ["value"] = ApiShapes.Total(s, entries.ToList()),
        ["items"] = entries.Select(e => new { item_id = e.Sku, item_name = s.Products[e.Sku].Name.En, price = s.PriceOf(s.Products[e.Sku]).ToString(CultureInfo.InvariantCulture), quantity = e.Qty })
    };

    static IResult Render(ServerState s, HttpContext http, PageSeed page, string lang, Dictionary<string, string> v)
    {
        var session = s.SessionOf(http.Request);
        var c = new Ctx(lang, WebApi.Base(http.Request), session, session?.Account);
        var title = page.Title[lang];
        // No cart where the session's store sells nothing online (the API's rule): nothing shown, changed or ordered.
        var noCart = session != null && !WebApi.HasCart(s, session) ? "<p>The store doesn't sell online: no cart.</p>" : null;
        var cart = session == null || noCart != null ? null : s.CartOf(session);
        var post = HttpMethods.IsPost(http.Request.Method);
        switch (page.Kind)
        {
            case "cart" or "checkout" when noCart != null:
                return Html(title, noCart + Close(c, "cancel"));
            case "cart":
                // A quantity changed (POST ?entry=N&qty=Q, none left takes the entry out): the page reports the entry.
                var changed = post && int.TryParse(http.Request.Query["entry"], out var number) ? cart?.Entries.FirstOrDefault(x => x.Number == number) : null;
                var qty = int.TryParse(http.Request.Query["qty"], out var asked) ? asked : 0;
                if (changed != null && qty <= 0)
                    cart!.Entries.Remove(changed);
                else if (changed != null)
                    s.Update(changed, qty, changed.Substitution, null, null);
                var left = changed != null && cart!.Entries.Contains(changed);
                return Html(title, (cart == null ? "<p>No session.</p>" : Entries(s, c, cart.Entries)
                    + string.Concat(cart.Entries.Select(x => Form($"entry={x.Number}&qty={x.Qty + 1}", $"+ {s.Products[x.Sku].Name[lang]}")
                        + Form($"entry={x.Number}&qty={x.Qty - 1}", $"- {s.Products[x.Sku].Name[lang]}")
                        + Form($"entry={x.Number}&qty=0", $"{(lang == "fr" ? "Retirer" : "Remove")} {s.Products[x.Sku].Name[lang]}")))
                    + (changed == null ? "" : Post(new { @event = "updateCartItem", id = changed.Sku, entryNumber = left ? changed.Number : (int?)null, inCart = left, quantity = left ? changed.Qty : 0 }))
                    + (cart.Entries.Count == 0 ? "" : $"<p><a href=\"{E(c.Abs(s.PagePath("checkout", lang)))}\">{E(s.Seed.Pages.First(x => x.Kind == "checkout").Title[lang])}</a></p>")) + Close(c, "cancel"));
            case "checkout" when post && c.Account != null && cart!.Entries.Count > 0:
                var order = new Order
                {
                    Id = $"W{s.NextId()}", Date = DateTime.Now, Status = "PENDING_PICKING", Type = "SALES", Service = "PICKUP",
                    StoreId = session!.StoreId ?? 0, Entries = cart.Entries.ToList()
                };
                c.Account.Orders.Add(order);
                cart.Entries.Clear();
                var purchase = Ecommerce(s, order.Entries);
                (purchase["transaction_id"], purchase["affiliation"], purchase["delivery_method"], purchase["delivery_store"]) = (order.Id, "web", "pickup", s.Store(order.StoreId)?.Name);
                return Html(title, $"<p>Order <a href=\"{E(c.Abs(s.PagePath("order", lang, ("orderId", order.Id))))}\">{E(order.Id)}</a> placed.</p>" + Close(c, "success")
                    + Post(new { @event = "ga4_purchase", ecommerce = purchase }));
            case "checkout":
                return Html(title, cart == null ? "<p>No session.</p>"
                    : $"<p>Pickup: {E(s.Store(session!.StoreId)?.Name)}</p>{Entries(s, c, cart.Entries)}"
                      + (c.Account == null ? "<p>Sign in to place the order.</p>" : "<form method=\"post\"><button>Place the order</button></form>") + Close(c, "cancel")
                      + (cart.Entries.Count == 0 ? "" : Post(new { @event = "ga4_begin_checkout", ecommerce = Ecommerce(s, cart.Entries) })));
            case "flyer":
                // The flyer of the session's store.
                var flyerStore = s.Store(session?.StoreId);
                return flyerStore == null ? Html(title, "<p>No store chosen.</p>")
                    : Html($"{title} - {flyerStore.Name}", Products(s, c, s.Seed.Products.Where(x => x.Flyer)));
            case "product":
                if (!s.Products.TryGetValue(v["sku"], out var p))
                    return Html(title, $"<p>No product {E(v["sku"])}.</p>", 404);
                // Added to the cart (POST ?add) or made a favourite or not (POST ?favourite) by the signed-in shopper: the
                // page reports the entry, or the favourite; otherwise the site tracks the item's page.
                var favourites = c.Account?.Favourites;
                var added = post && cart != null && c.Account != null && http.Request.Query.ContainsKey("add") ? s.Add(cart, p.Sku, 1, false, null, null).Entry : null;
                var toggled = post && favourites != null && http.Request.Query.ContainsKey("favourite")
                    && (favourites.Entries.RemoveAll(x => x.Sku == p.Sku) > 0 || s.Add(favourites, p.Sku, 1, false, null, null).Entry != null);
                var favourite = favourites?.Entries.Any(x => x.Sku == p.Sku) == true;
                var item = new { item_id = p.Sku, item_name = p.Name.En, price = s.PriceOf(p).ToString(CultureInfo.InvariantCulture), item_list_name = s.RootAisleOf(p).Name.En };
                return Html(p.Name[lang], $"<img src=\"{E(c.Abs($"images/products/{p.Sku}.png"))}\"><p>{E(p.Brand)} - {E(p.Format)}</p>"
                    + $"<p>{E(ServerState.Money(s.PriceOf(p), lang))}</p><p>{E(p.Promo?[lang])}</p><p>{E(s.RootAisleOf(p).Name[lang])}</p>"
                    + (c.Account == null ? "" : (noCart ?? Form("add", lang == "fr" ? "Ajouter au panier" : "Add to cart"))
                        + Form("favourite", favourite ? (lang == "fr" ? "Retirer des favoris" : "Remove from favourites") : lang == "fr" ? "Ajouter aux favoris" : "Add to favourites"))
                    + (added != null ? Post(new { @event = "updateCartItem", id = p.Sku, entryNumber = added.Number, inCart = true, quantity = added.Qty })
                        : toggled ? Post(new { @event = "favouriteItem", id = p.Sku, inFavourites = favourite, quantity = 1 })
                        : Post(new { @event = "ga4_view_item", ecommerce = new { items = new[] { item } } })));
            case "search":
                return Html($"{title}: {v["keyword"]}", Products(s, c, s.Search(v["keyword"], lang)));
            case "order":
                var o = c.Account?.Orders.FirstOrDefault(x => x.Id == v["orderId"]);
                return o == null ? Html(title, $"<p>No order {E(v["orderId"])} for this session.</p>", 404)
                    : Html($"{title} {o.Id}", $"<p>{E(o.Status)} - {o.Date:yyyy-MM-dd} - {E(s.Store(o.StoreId)?.Name)}</p>{Entries(s, c, o.Entries)}");
            case "catalog":
                return Html(title, "<ul>" + string.Concat(ServerState.Flatten(s.Seed.Aisles).Select(a =>
                    $"<li><a href=\"{E(c.Abs(s.PagePath("aisle", lang, ("aisle", a.Slug))))}\">{E(a.Name[lang])}</a></li>")) + "</ul>");
            case "aisle":
                var aisle = ServerState.Flatten(s.Seed.Aisles).FirstOrDefault(x => x.Slug == v["aisle"]);
                var basket = s.Seed.ThemedBaskets.FirstOrDefault(x => x.Slug == v["aisle"]);
                return aisle != null ? Html(aisle.Name[lang], Products(s, c, s.ProductsIn(aisle)))
                    : basket != null ? Html(basket.Name[lang], Products(s, c, basket.Skus.Where(s.Products.ContainsKey).Select(x => s.Products[x])))
                    : Html(title, $"<p>No aisle {E(v["aisle"])}.</p>", 404);
            case "account":
                return Html(title, Account(s, c.Account) + Close(c, "cancel"));
            case "timeslots":
                var store = s.Store(session?.StoreId);
                // Booking a day's first hour (POST ?slot=...) puts that pickup slot on the cart.
                if (post && cart != null && DateTime.TryParse(http.Request.Query["slot"], out var slot))
                    cart.Slot = slot;
                return Html(title, store == null ? "<p>No store chosen.</p>" : $"<p>{E(store.Name)}</p>{noCart}"
                    + (cart?.Slot is { } booked ? $"<p>Booked: {booked:yyyy-MM-dd HH:mm}</p>" : "") + "<ul>" + string.Concat(ApiShapes.Days(s, store, 3)
                    .Where(d => d.OpenDay).Select(d => $"<li>{E(d.Date[..10])}: {E(d.HourFrom)} - {E(d.HourTo)}"
                        + (cart == null ? "" : $"<form method=\"post\" action=\"?slot={E(d.Date[..10])}T{E(d.HourFrom)}\"><button>Book</button></form>") + "</li>")) + "</ul>"
                    + Close(c, cart?.Slot is null ? "cancel" : "success"));
            case "terms":
                var account = s.Accounts.FirstOrDefault(x => $"{x.Id}" == v["account"]);
                if (account != null && post)
                    account.TermsAccepted = true;
                return account == null ? Html(title, "<p>No such account.</p>", 404)
                    : Html(title, account.TermsAccepted ? "<p>Accepted. Go back to the app and sign in.</p>" : "<form method=\"post\"><button>Accept</button></form>");
            case "productFinder":
                var finder = s.Store(long.TryParse(v["storeId"], out var id) ? id : null);
                return finder == null ? Html(title, "<p>No such store.</p>", 404)
                    : Html($"{title} - {finder.Name}", "<ol>" + string.Concat(s.Seed.Aisles.Select(a => $"<li>{E(a.Name[lang])}</li>")) + "</ol>");
            case "airMiles":
                var card = c.Account == null ? null : s.CardsOf(c.Account).FirstOrDefault(x => x.Seed.Program == 2);
                if (card != null && post)
                    card.AirMilesSignIn = DateTime.Now;
                // Once the partner's sign-in succeeded, the page reports the balances it shows.
                return Html(title, card == null ? "<p>No AirMiles card on this account.</p>"
                    : !s.HasAirMilesSession(card) ? "<form method=\"post\"><button>Sign in to AIR MILES</button></form>"
                    : $"<p>{E(card.Seed.Number)}: {card.Seed.CashBalance} cash, {card.Seed.DreamBalance} dream</p>" + (!post ? ""
                        : Post(new Dictionary<string, object>(ApiShapes.AirMilesBalance(card)) { ["event"] = "airMilesWidgetConnected" })));
            case "legal":
                return Html(title, "");
            default:
                return Html(title, Account(s, c.Account));
        }
    }

    public static void Map(WebApplication app, ServerState s)
    {
        app.MapGet("maintenance", () => s.Maintenance
            ? Html("Maintenance", "<p>The site is in maintenance.</p>", 503)
            : Html("OK", "<p>The site is up.</p>"));

        app.MapPost("admin/maintenance", (bool on) =>
        {
            lock (s) s.Maintenance = on;
            return Results.Json(new { maintenance = on });
        });

        app.MapGet("images/{**name}", (string name) => Results.File(Png(name), "image/png"));

        // Every other address: the web page whose path it is (the legal pages' addresses may hold a double slash).
        app.MapFallback((HttpContext http) =>
        {
            var path = (http.Request.Path.Value ?? "").Split('/', StringSplitOptions.RemoveEmptyEntries);
            lock (s)
            {
                foreach (var page in s.Seed.Pages)
                    foreach (var lang in new[] { "en", "fr" })
                        if (Match(page.Path[lang], path) is { } values)
                            return Render(s, http, page, lang, values);
            }
            return WebApi.Fail(http, 404, "NotFound", $"Nothing at {http.Request.Path}");
        });
    }

    /// <summary>A 64 x 64 PNG of one colour, the colour drawn from the name.</summary>
    static byte[] Png(string name)
    {
        const int size = 64;
        var colour = SHA256.HashData(Encoding.UTF8.GetBytes(name));
        var raw = new byte[size * (size * 3 + 1)];
        for (var y = 0; y < size; y++)
            for (var x = 0; x < size * 3; x++)
                raw[y * (size * 3 + 1) + 1 + x] = colour[x % 3];
        using var png = new MemoryStream();
        png.Write([137, 80, 78, 71, 13, 10, 26, 10]);
        Chunk(png, "IHDR", [0, 0, 0, size, 0, 0, 0, size, 8, 2, 0, 0, 0]);
        using (var data = new MemoryStream())
        {
            using (var z = new ZLibStream(data, CompressionLevel.Optimal, true)) z.Write(raw);
            Chunk(png, "IDAT", data.ToArray());
        }
        Chunk(png, "IEND", []);
        return png.ToArray();
    }

    static void Chunk(Stream png, string type, byte[] data)
    {
        var body = Encoding.ASCII.GetBytes(type).Concat(data).ToArray();
        var crc = 0xFFFFFFFFu;
        foreach (var b in body)
        {
            crc ^= b;
            for (var k = 0; k < 8; k++)
                crc = (crc & 1) != 0 ? 0xEDB88320 ^ (crc >> 1) : crc >> 1;
        }
        png.Write(BitConverter.GetBytes(data.Length).Reverse().ToArray());
        png.Write(body);
        png.Write(BitConverter.GetBytes(~crc).Reverse().ToArray());
    }
}
