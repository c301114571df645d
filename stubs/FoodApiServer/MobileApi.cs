// Stand-in for the grocery API server's mobile API (api/mobile/...: version, stores, ads, web pages, product finder;
// no session), its biometric server (biometrics/...: challenges and user devices, by the bearer token) and Canada
// Post's AddressComplete service (addresscomplete/interactive/...: find and retrieve over the seeded addresses).
using System.Security.Cryptography;
using System.Text.Encodings.Web;
using System.Text.Json;

namespace FoodApiServer;

public record ChallengeBody(string? UserId, string? DeviceId, string? ApplicationId);
public record DeviceBody(string? DeviceName, string? PublicKeyAsBase64);

public static class MobileApi
{
    static IResult Locked(ServerState s, Func<IResult> call)
    {
        lock (s) return call();
    }

    static Ctx Anonymous(HttpContext http, string lang) => new(WebApi.Lang(lang), WebApi.Base(http.Request), null, null);

    public static void Map(WebApplication app, ServerState s)
    {
        app.MapGet("api/mobile/version", () => Results.Json(new
        {
            androidApplicationVersion = s.Seed.Version.Android,
            androidDeprecatedApplicationVersion = s.Seed.Version.AndroidDeprecated,
            iOSApplicationVersion = s.Seed.Version.Ios,
            iOSDeprecatedApplicationVersion = s.Seed.Version.IosDeprecated,
            buildNumber = s.Seed.Version.BuildNumber
        }));

        var api = app.MapGroup("api/mobile/v1/{lang}");

        api.MapGet("stores", () => Locked(s, () => Results.Json(s.Seed.Stores.Select(x => ApiShapes.Store(s, x)))));

        // Search by province, by the start of the postal code, by city (accents and case aside); what is given must match.
        api.MapPost("stores", (string? province, string? postalCode, string? city) => Locked(s, () => Results.Json(s.Seed.Stores
            .Where(x => string.IsNullOrEmpty(province) || x.Province == province)
            .Where(x => string.IsNullOrEmpty(postalCode) || ServerState.Fold(x.PostalCode).StartsWith(ServerState.Fold(postalCode)))
            .Where(x => string.IsNullOrEmpty(city) || ServerState.Fold(x.City).Contains(ServerState.Fold(city)))
            .Select(x => ApiShapes.Store(s, x)))));

        api.MapGet("stores/services", (string lang) => Results.Json(s.Seed.Services.Select(x => new
        {
            categoryId = x.Category, description = x.Name[WebApi.Lang(lang)], descriptionEn = x.Name.En, descriptionFr = x.Name.Fr, valroliaServiceId = x.Id
        })));

        api.MapGet("stores/services-categories", (string lang) => Results.Json(s.Seed.ServiceCategories.Select(x => new
        {
            categoryId = x.Id, description = x.Name[WebApi.Lang(lang)], descriptionEn = x.Name.En, descriptionFr = x.Name.Fr
        })));

        api.MapGet("stores/{id:long}/special-schedules", (HttpContext http, long id) => Locked(s, () =>
            s.Store(id) is { } store ? Results.Json(ApiShapes.Days(s, store, 7)) : WebApi.Fail(http, 404, "WAPIESTO001", $"Unknown store {id}")));

        api.MapGet("stores/{id:long}/product-finder", (HttpContext http, string lang, long id) => Locked(s, () =>
            s.Store(id) is { } store
                ? Results.Json(new { webviewUrl = store.ProductFinder ? Anonymous(http, lang).Abs(s.PagePath("productFinder", WebApi.Lang(lang), ("storeId", $"{id}"))) : "" })
                : WebApi.Fail(http, 404, "WAPIESTO001", $"Unknown store {id}")));

        // Ad groups by section; the province (1 QC, 2 ON) keeps the ads of that province and those of all.
        IResult Ads(HttpContext http, string lang, int? province)
        {
            var c = Anonymous(http, lang);
            var code = province switch { 1 => "QC", 2 => "ON", _ => null };
            return Results.Json(s.Seed.Ads.Where(x => x.Province == null || province == null || x.Province == code)
                .GroupBy(x => x.Section)
                .Select(g => g.Select(x => new Dictionary<string, object>
                {
                    ["media"] = c.Abs($"images/ads/{x.Id}.png"),
                    ["url"] = c.Abs(s.PagePath(x.Page, c.Lang)),
                    ["app_section"] = x.Section,
                    ["title"] = x.Title[c.Lang],
                    ["subtitle"] = x.Subtitle[c.Lang],
                    ["buttonTitle"] = x.Button[c.Lang]
                })));
        }
        api.MapGet("announcements", (HttpContext http, string lang) => Ads(http, lang, null));
        api.MapGet("announcements/{province:int}", (HttpContext http, string lang, int province) => Ads(http, lang, province));

        api.MapGet("pages", (HttpContext http) => Results.Json(s.Seed.Pages.Where(x => x.Key != null).Select(x => new
        {
            page = x.Key,
            urlEn = WebApi.Base(http.Request) + x.Path.En,
            urlFr = WebApi.Base(http.Request) + x.Path.Fr
        })));

        MapBiometrics(app, s);
        MapCanadaPost(app, s);
    }

    static IResult BioError(int status, string code, string text, string field)
        => Results.Json(new { messages = new[] { new { code, text, fieldName = field, severity = "ERROR" } } }, statusCode: status);

    /// <summary>
    /// A device is registered (PUT) and removed (DELETE) by the account of the bearer token; a challenge is made for a
    /// registered device only. A success answers no body.
    /// </summary>
    static void MapBiometrics(WebApplication app, ServerState s)
    {
        app.MapPost("biometrics/challenges/create", async (HttpContext http) =>
        {
            var body = await WebApi.Body<ChallengeBody>(http);
            return Locked(s, () =>
            {
                if (body?.DeviceId == null || !s.Devices.ContainsKey(body.DeviceId))
                    return BioError(404, "DEVICE_NOT_FOUND", $"Device {body?.DeviceId} is not registered", "deviceId");
                var challenge = Convert.ToBase64String(RandomNumberGenerator.GetBytes(32));
                var id = Guid.NewGuid().ToString();
                s.Challenges[id] = challenge;
                return Results.Json(new { challengeId = id, challengeAsBase64 = challenge });
            });
        });

        app.MapPut("biometrics/user-devices/{deviceId}", async (HttpContext http, string deviceId) =>
        {
            var body = await WebApi.Body<DeviceBody>(http);
            return Locked(s, () =>
            {
                var account = s.AccountOfBearer(http.Request);
                if (account == null)
                    return BioError(401, "UNAUTHORIZED", "A signed-in token is needed", "Authorization");
                if (string.IsNullOrWhiteSpace(body?.PublicKeyAsBase64))
                    return BioError(400, "PUBLIC_KEY_REQUIRED", "The device's public key is missing", "publicKeyAsBase64");
                s.Devices[deviceId] = new Device(deviceId, account, body.DeviceName ?? "", body.PublicKeyAsBase64);
                return Results.NoContent();
            });
        });

        app.MapDelete("biometrics/user-devices/{deviceId}", (HttpContext http, string deviceId) => Locked(s, () =>
        {
            var account = s.AccountOfBearer(http.Request);
            if (account == null)
                return BioError(401, "UNAUTHORIZED", "A signed-in token is needed", "Authorization");
            if (!s.Devices.TryGetValue(deviceId, out var device) || device.Owner != account)
                return BioError(404, "DEVICE_NOT_FOUND", $"Device {deviceId} is not registered to this account", "deviceId");
            s.Devices.Remove(deviceId);
            return Results.NoContent();
        }));
    }

    static readonly JsonSerializerOptions Pascal = new() { PropertyNamingPolicy = null, Encoder = JavaScriptEncoder.UnsafeRelaxedJsonEscaping };

    /// <summary>
    /// Find: the seeded addresses holding every word of SearchTerm. A street with several of them is one suggestion to
    /// refine (Next "Find"); its Id, given back as LastId, lists that street's addresses (Next "Retrieve"). Retrieve
    /// answers the address of an Id once per language.
    /// </summary>
    static void MapCanadaPost(WebApplication app, ServerState s)
    {
        var addresses = s.Seed.Addresses;
        string Street(AddressSeed a) => string.Join(' ', a.Line1.Split(' ').SkipWhile(w => w.Any(char.IsDigit)).Select(w => w.Trim(',')));
        string Place(AddressSeed a) => $"{a.City}, {a.Province}";
        object Address(int i) => new
        {
            Id = $"A{i}", Text = addresses[i].Line1, Highlight = "", Cursor = "0",
            Description = $"{Place(addresses[i])} {addresses[i].PostalCode}", Next = "Retrieve"
        };

        // Unlike Canada Post's AddressComplete, which rejects a call that carries no valid Key,
        // this stub reads no Key parameter and answers any caller.
        app.MapGet("addresscomplete/interactive/find/v2.10/json.ws", (string? SearchTerm, string? LastId, int? MaxSuggestions) =>
        {
            var max = MaxSuggestions is > 0 ? MaxSuggestions.Value : 10;
            if (!string.IsNullOrEmpty(LastId))
                return Results.Json(addresses.Select((a, i) => (a, i)).Where(x => $"S{Street(x.a)}|{x.a.City}" == LastId)
                    .Take(max).Select(x => Address(x.i)), Pascal);
            var found = addresses.Select((a, i) => (a, i))
                .Where(x => ServerState.Matches($"{x.a.Line1} {x.a.Line2} {x.a.City} {x.a.Province} {x.a.PostalCode}", SearchTerm ?? ""));
            return Results.Json(found.GroupBy(x => $"S{Street(x.a)}|{x.a.City}").Select(g => g.Count() == 1 ? Address(g.First().i) : new
            {
                Id = g.Key, Text = Street(g.First().a), Highlight = "", Cursor = "0",
                Description = $"{Place(g.First().a)} - {g.Count()} addresses", Next = "Find"
            }).Take(max), Pascal);
        });

        // As with Find, no Key is read here, where the real Retrieve call requires one.
        app.MapGet("addresscomplete/interactive/retrieve/v2.11/json.ws", (string? Id) =>
        {
            var index = Id is ['A', .. var n] && int.TryParse(n, out var i) && i < addresses.Length ? i : -1;
            string[] languages = index < 0 ? [] : ["ENG", "FRE"];
            return Results.Json(languages.Select(language => new
            {
                Id, Language = language, addresses[index].Line1, Line2 = addresses[index].Line2 ?? "", addresses[index].City,
                ProvinceCode = addresses[index].Province, addresses[index].PostalCode, CountryIso2 = "CA"
            }), Pascal);
        });
    }
}
