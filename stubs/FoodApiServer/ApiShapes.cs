// Stand-in for the grocery API server (its answers): the JSON bodies the app's API models read (010's *ApiModel
// classes, read by Newtonsoft, camelCase), computed from the state. Enums go as the models read them: loyalty programs
// as numbers, provinces, order, cart entry and category types by name, coupon statuses as the app's status names.
namespace FoodApiServer;

/// <summary>Who asks and in which language; Base is this server's address as the request reached it.</summary>
public record Ctx(string Lang, string Base, Session? Session, Account? Account)
{
    public string Abs(string path) => Base + path.TrimStart('/');
}

/// <summary>A store's day as the special schedules give it.</summary>
public record DayShape(string Date, string HourFrom, string HourTo, bool OpenDay, bool Special, bool Today);

public static class ApiShapes
{
    public static object Error(string code, string message, string path)
        => new { errors = new[] { new { code, message } }, path };

    static object Line(string text, string? title = null, bool strikethrough = false, string? color = null)
        => new { title, parts = new[] { new { text, strikethrough, color } } };

    public static object Product(ServerState s, Ctx c, ProductSeed p)
    {
        var variants = p.Variant == null ? 0 : s.Seed.Products.Count(x => x.Variant == p.Variant);
        var cart = c.Session == null || !WebApi.HasCart(s, c.Session) ? null : s.CartOf(c.Session);
        var prices = new List<object> { Line(ServerState.Money(s.PriceOf(p), c.Lang), "effectivePrice", color: p.SalePrice != null ? "RED" : null) };
        if (p.SalePrice != null)
            prices.Add(Line(ServerState.Money(p.Price, c.Lang), "regularPrice", true, "GRAY"));
        var icons = new List<string>();
        if (p.SalePrice != null) icons.Add("Sale");
        if (p.Promo != null) icons.Add("Promotion");
        if (p.Points > 0) icons.Add("Points");
        return new
        {
            sku = p.Sku,
            name = Line(p.Name[c.Lang]),
            analyticsName = Line(p.Name.En),
            analyticsCategory = p.Aisle,
            brand = Line(p.Brand),
            format = Line(p.Format),
            icons,
            mainImages = new[] { c.Abs($"images/products/{p.Sku}.png") },
            pdpURL = s.PagePath("product", c.Lang, ("sku", p.Sku)),
            priceSets = new[] { new { id = 1, prices } },
            points = p.Points > 0 ? new[] { Line($"+{p.Points} pts", "points") } : null,
            potentialPromotions = p.Promo != null ? new[] { Line(p.Promo[c.Lang]) } : null,
            promotionEndDate = p.SalePrice != null ? s.Today.AddDays(7 - (int)s.Today.DayOfWeek).ToString("yyyy-MM-dd'T'HH:mm:ss") : null,
            addToCart = new
            {
                disabled = !p.InStock,
                inCart = cart?.Entries.Any(x => x.Sku == p.Sku) == true,
                minQuantity = 1,
                maxQuantity = p.MaxQuantity,
                incrementQuantity = 1,
                incrementUnit = c.Lang == "fr" ? "un" : "ea"
            },
            characteristic = new { alcohol = p.Alcohol, ageRestriction = p.Alcohol },
            inFavourites = c.Account?.Favourites.Entries.Any(x => x.Sku == p.Sku) == true,
            variantId = p.Variant,
            variantButton = variants > 1,
            tracking = new { token = p.Sku }
        };
    }

    public static object Page(ServerState s, Ctx c, IEnumerable<ProductSeed> all, int currentPage, int pageSize, string webPage)
    {
        var list = all.ToList();
        pageSize = Math.Max(pageSize, 1);
        currentPage = Math.Max(currentPage, 1);
        return new
        {
            pagination = new
            {
                currentPage,
                pageSize,
                totalPages = (list.Count + pageSize - 1) / pageSize,
                totalResults = list.Count
            },
            products = list.Skip((currentPage - 1) * pageSize).Take(pageSize).Select(p => Product(s, c, p)),
            shopTrackingContext = new { webPage, token = c.Session?.Id }
        };
    }

    static string Schedule(string hours, int part) => hours.Split('-')[part];

    static object Week(string id, string[] hours) => new
    {
        scheduleId = id,
        mondayFrom = Schedule(hours[0], 0), mondayTo = Schedule(hours[0], 1),
        tuesdayFrom = Schedule(hours[1], 0), tuesdayTo = Schedule(hours[1], 1),
        wednesdayFrom = Schedule(hours[2], 0), wednesdayTo = Schedule(hours[2], 1),
        thursdayFrom = Schedule(hours[3], 0), thursdayTo = Schedule(hours[3], 1),
        fridayFrom = Schedule(hours[4], 0), fridayTo = Schedule(hours[4], 1),
        saturdayFrom = Schedule(hours[5], 0), saturdayTo = Schedule(hours[5], 1),
        sundayFrom = Schedule(hours[6], 0), sundayTo = Schedule(hours[6], 1)
    };

    /// <summary>
    /// The store's days from today: the week's hours, or the special hours of a day that has them; a special day
    /// further on is listed too.
    /// </summary>
    public static List<DayShape> Days(ServerState s, StoreSeed store, int count)
    {
        var days = Enumerable.Range(0, count).Union(store.SpecialDays.Select(x => x.InDays).Where(x => x >= 0)).Order();
        return days.Select(d =>
        {
            var date = s.Today.AddDays(d);
            var special = store.SpecialDays.FirstOrDefault(x => x.InDays == d);
            var hours = special != null ? special.Hours ?? "00:00-00:00" : store.Hours[((int)date.DayOfWeek + 6) % 7];
            return new DayShape(date.ToString("yyyy-MM-dd'T'HH:mm:ss"), Schedule(hours, 0), Schedule(hours, 1),
                special == null || special.Hours != null, special != null, d == 0);
        }).ToList();
    }

    public static object Store(ServerState s, StoreSeed x) => new
    {
        storeId = x.Id, bannerId = x.BannerId, name = x.Name, civicAddress = x.CivicAddress, street = x.Street, city = x.City,
        province = x.Province, postalCode = x.PostalCode, storePhone = x.Phone, storeFax = x.Fax, latitude = x.Latitude,
        longitude = x.Longitude, open24H = x.Open24H, parkingAvailable = x.Parking, active = x.Active,
        differentLoyaltyProgram = false, ecommerce = x.Ecommerce, inEcommerce = x.Ecommerce, loyaltyProgram = x.LoyaltyProgram,
        valroliaStoreId = x.ValroliaStoreId,
        weeklySchedule = Week($"W{x.Id}", x.Hours),
        todaySchedule = Days(s, x, 1)[0],
        storeServices = x.Services.Select(v => new
        {
            storeServiceOfferedId = v.OfferedId, storeId = x.Id, valroliaServiceId = v.Id, phone = v.Phone,
            schedule = v.Hours == null ? null : Week($"S{v.OfferedId}", v.Hours)
        })
    };

    static object EcomStore(StoreSeed? x) => x == null ? new { } : new
    {
        storeId = x.Id, name = x.Name, civicAddress = x.CivicAddress, street = x.Street, city = x.City, postalCode = x.PostalCode,
        provinceCode = x.Province, phoneNumber = x.Phone, latitude = x.Latitude, longitude = x.Longitude
    };

    /// <summary>A cart (the session's, or an order's): pickup at the store, or delivery to the account's address.</summary>
    public static object Cart(ServerState s, Ctx c, string id, Cart cart, long? storeId, string service, DateTime? slot)
    {
        var address = c.Account?.Address;
        return new
        {
            cartId = id,
            totalProducts = cart.TotalProducts,
            totalDifferentProducts = cart.TotalDifferentProducts,
            serviceType = new { serviceType = service, serviceTypeDisplay = service == "PICKUP" ? (c.Lang == "fr" ? "Cueillette" : "Pickup") : (c.Lang == "fr" ? "Livraison" : "Delivery") },
            store = EcomStore(s.Store(storeId)),
            deliveryInfo = new
            {
                email = c.Account?.Email,
                address = address == null || service == "PICKUP" ? null : new
                {
                    id = c.Account!.Id, addressLine1 = address.Line1, apartment = address.Line2, city = address.City,
                    postalCode = address.PostalCode, province = address.Province, firstName = c.Account.FirstName, lastName = c.Account.LastName
                }
            },
            timeslot = slot == null ? null : new
            {
                id = $"{storeId}-{slot:yyyyMMddHH}",
                startDate = slot.Value.ToString("yyyy-MM-dd'T'HH:mm:ss"),
                endDate = slot.Value.AddHours(1).ToString("yyyy-MM-dd'T'HH:mm:ss"),
                cutOffTime = slot.Value.AddHours(-12).ToString("yyyy-MM-dd'T'HH:mm:ss"),
                fee = 0m,
                status = "BOOKED"
            }
        };
    }

    public static decimal Total(ServerState s, IEnumerable<Entry> entries) => entries.Sum(e => s.PriceOf(s.Products[e.Sku]) * e.Qty);

    public static object Order(ServerState s, Ctx c, Order o)
    {
        var cart = new Cart();
        cart.Entries.AddRange(o.Entries);
        var total = Total(s, o.Entries);
        return new
        {
            orderId = o.Id,
            type = o.Type,
            date = o.Date.ToString("yyyy-MM-dd'T'HH:mm:ss"),
            status = o.Status,
            total,
            totalFormatted = ServerState.Money(total, c.Lang),
            reorderAllowed = o.Entries.All(e => s.Products[e.Sku].InStock),
            webviewUrl = s.PagePath("order", c.Lang, ("orderId", o.Id)),
            serviceType = new { serviceType = o.Service },
            cart = Cart(s, c, o.Id, cart, o.StoreId, o.Service, o.Date.Date.AddDays(1).AddHours(14))
        };
    }

    public static object Coupons(ServerState s, Account account, string lang)
    {
        var coupons = s.Seed.Coupons.Select(x => (Seed: x, Status: s.CouponStatus(account, x))).Where(x => x.Status != null).ToList();
        var clipped = coupons.Where(x => x.Status is "Clipped" or "ClippedNotUnclipable").ToList();
        return new
        {
            nbrClippedCoupons = clipped.Count,
            nbrCoupons = coupons.Count(x => x.Status != "Burned"),
            totalInDollars = clipped.Sum(x => x.Seed.Dollars),
            totalInPoints = clipped.Sum(x => x.Seed.Points),
            activeCoupons = coupons.Where(x => x.Status != "Burned").Select(x => Coupon(s, account, x.Seed, x.Status!, lang)),
            burnedCoupons = coupons.Where(x => x.Status == "Burned").Select(x => Coupon(s, account, x.Seed, x.Status!, lang))
        };
    }

    static object Coupon(ServerState s, Account account, CouponSeed x, string status, string lang)
    {
        return new
        {
            couponId = account.Clips.GetValueOrDefault(x.TypeId),
            couponTypeId = x.TypeId,
            eligibilityId = x.EligibilityId,
            imageUrl = $"coupons/{x.TypeId}.png",
            alternateImageText = x.Description.En,
            couponLine1 = x.Title[lang], couponLine2 = x.Description[lang], couponLine3 = x.Info[lang], legalNote = x.Legal[lang],
            validityStartDate = s.Today.AddDays(x.StartsInDays).ToString("yyyy-MM-dd'T'HH:mm:ss"),
            validityEndDate = s.Today.AddDays(x.EndsInDays).ToString("yyyy-MM-dd'T'HH:mm:ss"),
            validityDaysLeft = Math.Max(x.EndsInDays, 0),
            cannotUnclip = x.CannotUnclip,
            status,
            mobileOnlyCoupon = x.MobileOnly,
            bannerCode = x.Banner
        };
    }

    public static object Membership(ServerState s, Account account)
    {
        var cards = s.CardsOf(account).ToList();
        var points = cards.Sum(x => x.Seed.Points);
        return new
        {
            badInfo = new { badEmail = string.IsNullOrEmpty(account.Email), badPostal = account.Address == null, messageBadInfo = (string?)null },
            balance = new { points, pointValue = points / 1000m, pointValueForRedeem = points / 1000 },
            cards = cards.Select(x => new
            {
                cardNumber = x.Seed.Number,
                cardCreationDate = s.Today.AddDays(-x.Seed.CreatedDaysAgo).ToString("yyyy-MM-dd'T'HH:mm:ss"),
                cardStatusId = x.Status,
                cardTypeId = x.Seed.Type
            }),
            ereceipt = account.Ereceipt,
            givex = new { givexCardNumber = cards.FirstOrDefault(x => x.Seed.Legacy)?.Seed.Number },
            membershipId = $"{account.Id}"
        };
    }

    /// <summary>An AirMiles card's balances as the partner gives them: 95 cash miles are worth 10 $.</summary>
    public static Dictionary<string, object> AirMilesBalance(Card card) => new()
    {
        ["cashBalance"] = card.Seed.CashBalance, ["dreamBalance"] = card.Seed.DreamBalance, ["availableDollarAmount"] = card.Seed.CashBalance / 95 * 10
    };

    public static object UserDetails(ServerState s, Account a)
    {
        var store = s.Store(a.StoreId);
        return new
        {
            email = a.Email, firstName = a.FirstName, lastName = a.LastName, hasSubstitutionAllowed = a.Substitution,
            loyaltyProgram = a.LoyaltyProgram, registeredAccountId = a.Id, subjectId = $"{a.Id}", typeEcom = "REGULAR",
            userStore = store == null ? null : new
            {
                id = store.Id, name = store.Name, civicAddress = store.CivicAddress, street = store.Street, city = store.City,
                province = store.Province, postalCode = store.PostalCode, operationalStoreId = $"{store.ValroliaStoreId}"
            }
        };
    }

    public static object CardAddress(AddressSeed? a) => a == null ? null! : new
    {
        address1 = a.Line1, address2 = a.Line2, city = a.City, countryId = "CA", postalCode = a.PostalCode, provinceId = a.Province
    };

    /// <summary>An aisle and, unless firstLevelOnly, the aisles under it; the url is the aisle's web path.</summary>
    public static object Aisle(ServerState s, Ctx c, AisleSeed a, int position, int level, bool deep) => new
    {
        id = a.Id,
        name = a.Name[c.Lang],
        url = a.Slug,
        position,
        level,
        type = "AISLE",
        provinces = "QC_ON",
        hasChildren = a.Children?.Length > 0,
        numberProducts = s.ProductsIn(a).Count(),
        children = deep ? a.Children?.Select((x, i) => Aisle(s, c, x, i + 1, level + 1, true)) : null
    };

    public static object Basket(ServerState s, Ctx c, BasketSeed b, int position) => new
    {
        id = b.Id, name = b.Name[c.Lang], url = b.Slug, position, level = 1, type = "SHOP_BASKET", provinces = "QC_ON",
        hasChildren = false, numberProducts = b.Skus.Length
    };
}
