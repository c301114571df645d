/*
 * Stands in for the remote API behind IApiGateway, building its answers from embedded JSON, random
 * values and a small in-memory state instead of HTTP calls. Constructor flags choose which canned
 * answer each method returns: empty user, expired session, former member, product finder, UI test
 * scenario, simulated status and context store. The current user comes from an
 * IAppGatewayUserContext resolved through DependencyService. Cart entries and generated orders
 * live per instance, while the cookie jar and the random generator are static and shared by every
 * instance. Most JSON is deserialized again on each call, so edits such as clipping a coupon don't
 * carry into the next call.
 */
using System.Net;
using Flurl;
using Flurl.Http;
using Food.Definitions;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Ads;
using Food.Definitions.Models.Aisles;
using Food.Definitions.Models.Biometric;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.Cart;
using Food.Definitions.Models.Coupons;
using Food.Definitions.Models.DebugPage;
using Food.Definitions.Models.Favourites;
using Food.Definitions.Models.Orders;
using Food.Definitions.Models.Products;
using Food.Definitions.Models.Stores;
using Food.Definitions.Models.WebViews;
using Food.Gateway.APIClient.Models.Aisles;
using Food.Gateway.APIClient.Models.Coupons;
using Food.Gateway.APIClient.Models.Favourites;
using Food.Gateway.APIClient.Models.Products;
using Food.Gateway.APIClient.Models.Stores;
using Food.Gateway.APIClient.Models.WebViews;
using Food.Services.EnvironmentConfigs;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using Newtonsoft.Json;
using NullValueHandling = Flurl.NullValueHandling;
using AccountUserDetailsModel = Food.Definitions.Models.Account.AccountUserDetailsModel;
using CouponApiModel = Food.Gateway.APIClient.Models.Coupons.CouponApiModel;

namespace Food.Gateway.APIClient.Gateways;

/// <summary>
/// Derived classes can override the virtual members to change single answers and keep the rest; the
/// sign-out subscription made in the constructor is removed only through the explicit IDisposable
/// implementation.
/// </summary>
public class FakeApiGateway : IApiGateway, IDisposable
{
    /// <summary>
    /// Serializes the cart methods that take it (get, add, remove and clear) so they don't
    /// interleave on _entries. The lock is per instance, so two gateways never wait on each other,
    /// and UpdateCartEntryAsync reads the totals without taking it.
    /// </summary>
    private readonly AsyncLock _lock = new (1);
    /// <summary>
    /// Each of these three is 32 hexadecimal digits (Guid format N has no hyphens), created once
    /// when the type initializes and shared by every instance.
    /// </summary>
    protected static readonly string _authentificationToken = Guid.NewGuid().ToString("N");
    protected static readonly string _securityCookie = Guid.NewGuid().ToString("N");
    protected static readonly string _accessToken = Guid.NewGuid().ToString("N");
    
    /// <summary>
    /// Holds two lists: the top-level children have three roots, and aisle.children has a shorter
    /// list of two roots. Callers see the order given by position, not the order of the JSON.
    /// </summary>
    private const string _fakeAisles = """
        {
          "children": [
            { "id": "fruits-vegetables", "name": "FruitsAndVegetables", "url": "fruits-vegetables", "position": 1,
              "children": [
                { "id": "fruits", "name": "Fruits", "url": "fruits-vegetables/fruits", "position": 1 },
                { "id": "vegetables", "name": "Vegetables", "url": "fruits-vegetables/vegetables", "position": 2 } ] },
            { "id": "dairy-eggs", "name": "DairyAndEggs", "url": "dairy-eggs", "position": 2,
              "children": [ { "id": "milk", "name": "Milk", "url": "dairy-eggs/milk", "position": 1 } ] },
            { "id": "bakery", "name": "Bakery", "url": "bakery", "position": 3, "children": [] }
          ],
          "aisle": {
            "children": [
              { "id": "fruits-vegetables", "name": "FruitsAndVegetables", "url": "fruits-vegetables", "position": 1,
                "children": [ { "id": "fruits", "name": "Fruits", "url": "fruits-vegetables/fruits", "position": 1 } ] },
              { "id": "bakery", "name": "Bakery", "url": "bakery", "position": 2, "children": [] }
            ]
          }
        }
        """;
    
    /// <summary>
    /// Resolved through DependencyService on every access rather than cached, so each service must
    /// be registered before the first member that reads it runs, including the constructor.
    /// </summary>
    protected static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    protected static JalbeRa.Resources.TranslateService.ITranslateService _translateService => DependencyService.Get<JalbeRa.Resources.TranslateService.ITranslateService>();
    protected static IEventsService _events => DependencyService.Get<IEventsService>();
    protected static IAppGatewayUserContext _appGatewayUserContext => DependencyService.Get<IAppGatewayUserContext>();

    /// <summary>
    /// Cart state for this instance only. Entries are appended as given and never merged, so adding
    /// the same product twice gives two entries.
    /// </summary>
    private readonly List<CartEntryModel> _entries = new ();
    /// <summary>
    /// Generated once per instance at construction. Paging on one instance sees a stable list,
    /// while a new instance gets new random orders.
    /// </summary>
    private readonly IReadOnlyList<OrderModel> _orders = GenerateOrders().ToList();
    
    /// <summary>
    /// Static and reassignable. ClearSessionAsync swaps in a new jar, which every instance and the
    /// Cookies property then read.
    /// </summary>
    protected static CookieJar _cookies = new ();
    /// <summary>
    /// Shared by the members that draw random values. The ranges below use Random.Next(min, max),
    /// whose upper bound is exclusive.
    /// </summary>
    protected static readonly Random _random = new ();
    
    /// <summary>
    /// Milliseconds awaited by the biometric methods before they return.
    /// </summary>
    protected const int FakeDelayDuration = 25;
    
    /// <summary>
    /// Default coupon answer: four active coupons with different statuses and banners, plus one
    /// burned coupon. Clip and unclip recompute nbrClippedCoupons through GetUpdateResponse and
    /// keep the other totals.
    /// </summary>
    private const string _fakeGetCouponsResponse = """
        {
          "nbrClippedCoupons": 2, "nbrCoupons": 5, "totalInDollars": 9.5, "totalInPoints": 1500,
          "activeCoupons": [
            { "couponId": "C1001", "couponTypeId": "1001", "eligibilityId": "E1001", "couponLine1": "2 $ de rabais", "couponLine2": "Café moulu 300 g",
              "couponLine3": "À l'achat d'un produit", "legalNote": "Limite d'un coupon par transaction.", "validityStartDate": "2024-01-01T00:00:00",
              "validityEndDate": "2030-12-31T00:00:00", "validityDaysLeft": 30, "cannotUnclip": false, "status": "Available", "mobileOnlyCoupon": false, "bannerCode": "ValroliaQC" },
            { "couponId": "C1002", "couponTypeId": "1002", "eligibilityId": "E1002", "couponLine1": "500 points", "couponLine2": "Yogourt grec 650 g",
              "couponLine3": "À l'achat de deux produits", "legalNote": "Points remis au passage en caisse.", "validityStartDate": "2024-01-01T00:00:00",
              "validityEndDate": "2030-12-31T00:00:00", "validityDaysLeft": 12, "cannotUnclip": false, "status": "Clipped", "mobileOnlyCoupon": true, "bannerCode": "Dortevik" },
            { "couponId": "C1003", "couponTypeId": "1003", "eligibilityId": "E1003", "couponLine1": "1,50 $ de rabais", "couponLine2": "Pain de blé entier",
              "couponLine3": "À l'achat d'un produit", "legalNote": "Ne peut être retiré une fois ajouté.", "validityStartDate": "2024-01-01T00:00:00",
              "validityEndDate": "2030-12-31T00:00:00", "validityDaysLeft": 5, "cannotUnclip": true, "status": "ClippedNotUnclipable", "mobileOnlyCoupon": false, "bannerCode": "ValroliaON" },
            { "couponId": "C1004", "couponTypeId": "1004", "eligibilityId": "E1004", "couponLine1": "3 $ de rabais", "couponLine2": "Fromage cheddar 400 g",
              "couponLine3": "Bientôt disponible", "legalNote": "Valide à partir de la date indiquée.", "validityStartDate": "2030-01-01T00:00:00",
              "validityEndDate": "2030-12-31T00:00:00", "validityDaysLeft": 60, "cannotUnclip": false, "status": "AvailableSoon", "mobileOnlyCoupon": false, "bannerCode": "SyveLin" }
          ],
          "burnedCoupons": [
            { "couponId": "C0999", "couponTypeId": "0999", "eligibilityId": "E0999", "couponLine1": "1 $ de rabais", "couponLine2": "Jus d'orange 1,75 L",
              "couponLine3": "Utilisé", "legalNote": "Coupon utilisé.", "validityStartDate": "2024-01-01T00:00:00", "validityEndDate": "2030-12-31T00:00:00",
              "validityDaysLeft": 0, "dateOfUse": "2024-06-01T00:00:00", "cannotUnclip": true, "status": "Burned", "mobileOnlyCoupon": false, "bannerCode": "ValroliaQC" }
          ]
        }
        """;
    /// <summary>
    /// Answer for every UI test scenario other than Sans coupon. It has one ordinary coupon and one
    /// whose second line equals the text ClipCouponAsync compares with a coupon's Description.
    /// </summary>
    private const string _testUIFakeGetCouponsResponse = """
        {
          "nbrClippedCoupons": 0, "nbrCoupons": 2, "totalInDollars": 4, "totalInPoints": 0,
          "activeCoupons": [
            { "couponId": "T2001", "couponTypeId": "2001", "eligibilityId": "E2001", "couponLine1": "2 $ de rabais", "couponLine2": "Café moulu 300 g",
              "couponLine3": "À l'achat d'un produit", "legalNote": "Coupon de test.", "validityStartDate": "2024-01-01T00:00:00",
              "validityEndDate": "2030-12-31T00:00:00", "validityDaysLeft": 30, "cannotUnclip": false, "status": "Available", "mobileOnlyCoupon": false, "bannerCode": "ValroliaQC" },
            { "couponId": "T2002", "couponTypeId": "2002", "eligibilityId": "E2002", "couponLine1": "2 $ de rabais", "couponLine2": "PutClipErreurWAPIECPN004",
              "couponLine3": "Échec de l'ajout", "legalNote": "Coupon de test.", "validityStartDate": "2024-01-01T00:00:00",
              "validityEndDate": "2030-12-31T00:00:00", "validityDaysLeft": 30, "cannotUnclip": false, "status": "Available", "mobileOnlyCoupon": false, "bannerCode": "ValroliaQC" }
          ],
          "burnedCoupons": []
        }
        """;
    /// <summary>
    /// Answer for the Sans coupon UI test scenario, with zero counts and empty active and burned
    /// lists.
    /// </summary>
    private const string _testUIFakeGetCoupons_NoCouponResponse = """
        { "nbrClippedCoupons": 0, "nbrCoupons": 0, "totalInDollars": 0, "totalInPoints": 0, "activeCoupons": [], "burnedCoupons": [] }
        """;
    
    /// <summary>
    /// Builds new System.Net cookies from the jar on each read, taking the domain from each
    /// cookie's origin URL host. Changes made to the returned cookies never reach the jar.
    /// </summary>
    public IEnumerable<Cookie> Cookies 
        => _cookies.Select(x => new Cookie(x.Name, x.Value, x.Path, x.OriginUrl.Host));

    /// <summary>
    /// Each flag is fixed by the constructor and selects a canned branch. An expired session makes
    /// GetAirMilesBalanceAsync throw. An empty user empties the cart, favourites, usual products
    /// and order history. A former member gets a membership with no cards, and the product finder
    /// flag controls the web view URL.
    /// </summary>
    public bool AirMilesSessionExpired { get; }
    public bool IsEmptyUser { get; }
    public bool UserWasMember { get; }
    public bool StoreHasProductFinder { get; }
    
    /// <summary>
    /// Item1 turns the UI test mode on and Item2 names the scenario, compared as exact strings in
    /// GetCardsAsync and GetCouponsAsync. The default value is off, with a null name.
    /// </summary>
    public (bool, string) TestsUI { get; }
    /// <summary>
    /// Both are null by default. When set, SimulatedStatus overrides the user context's status, and
    /// ContextStore overrides its store id and loyalty.
    /// </summary>
    public AuthenticationStatus? SimulatedStatus { get; }
    public ApiConfigStore? ContextStore { get; }

    /// <summary>The account's status: the simulated one when the debug page chose it, else the current user's.</summary>
    private AuthenticationStatus Status => SimulatedStatus ?? _appGatewayUserContext.FakeAccountUserDetails.Item1.AuthenticationStatus;

    /// <summary>
    /// Defaults to a non-empty user, with every flag off and nothing simulated.
    /// </summary>
    public FakeApiGateway() : this(false)
    {
    }

    /// <summary>
    /// All settings are fixed here, since the properties have no setters.
    /// </summary>
    public FakeApiGateway(bool isEmptyUser, bool airMilesSessionExpired = false, bool userWasMember = false, bool storeHasProductFinder = false, (bool, string) testsUI = default,
        AuthenticationStatus? simulatedStatus = null, ApiConfigStore? contextStore = null)
    {
        IsEmptyUser = isEmptyUser;
        AirMilesSessionExpired = airMilesSessionExpired;
        UserWasMember = userWasMember;
        StoreHasProductFinder = storeHasProductFinder;
        TestsUI = testsUI;
        SimulatedStatus = simulatedStatus;
        ContextStore = contextStore;
        // Clears the shared cookie jar on sign-out. The events service holds this handler, and
        // through it this instance, until Dispose removes it.
        _events.OnUserSignedOut += ClearSessionAsync;
    }

    /// <summary>
    /// Implemented explicitly, so the handler is detached only through an IDisposable reference, as
    /// a using statement gives.
    /// </summary>
    void IDisposable.Dispose()
    {
        _events.OnUserSignedOut -= ClearSessionAsync;
    }

    /// <summary>
    /// Reports the same version for both values of the model, with no network call.
    /// </summary>
    public Task<LatestVersionModel> GetLatestVersionAsync(CancellationToken cancellationToken = default)
        => Task.FromResult(new LatestVersionModel(new Version("0.9"), new Version("0.9")));

    /// <summary>
    /// Stores a fixed authenticated session cookie for the data server, then reports false on every
    /// call.
    /// </summary>
    public Task<bool> LoadAuthenticatedSessionIdAsync()
    {
        // AddOrReplace replaces any JSESSIONID already in the jar instead of adding a second one.
        _cookies.AddOrReplace("JSESSIONID", "fakeAuthenticatedSessionId", _env.DataServerBaseUrl.ToString());
        return Task.FromResult(false);
    }

    public Task LoadAnonymousSessionIdAsync(long storeId)
    {
        // The value carries the store id, so store 6140 gives fakeAnonymousSessionId_6140, and
        // changing the store changes the session value.
        _cookies.AddOrReplace("JSESSIONID", $"fakeAnonymousSessionId_{storeId}", _env.DataServerBaseUrl.ToString());
        return Task.CompletedTask;
    }

    /// <summary>
    /// Serves as the OnUserSignedOut handler. Replacing the static jar drops the session cookies of
    /// every instance at once.
    /// </summary>
    public Task ClearSessionAsync()
    {
        _cookies = new CookieJar();
        return Task.CompletedTask;
    }

    #region Account

    /// <summary>
    /// The current user, with the simulated status and context store when the debug page chose them.
    /// </summary>
    public virtual Task<(AccountUserDetailsModel, long?, LoyaltyProgramEnum)> GetAccountUserDetailsAsync(CancellationToken cancellationToken = default)
    {
        // The context tuple has five parts: user, store, two flags and loyalty. Only the user,
        // store and loyalty are read here.
        var (user, store, _, _, loyalty) = _appGatewayUserContext.FakeAccountUserDetails;
        // Writes the effective status onto the user before returning it, so the caller sees the
        // simulated status when one was chosen.
        user.AuthenticationStatus = Status;
        // ContextStore wins for both values. Otherwise the context's store id is used (null when
        // there is no store), together with its loyalty. For example, with no ContextStore and a
        // store whose Id is 6140, the result is 6140.
        return Task.FromResult((user, ContextStore?.Id ?? store?.Id, ContextStore?.Loyalty ?? loyalty));
    }

    public Task DeleteAccountAsync(CancellationToken cancellationToken = default) => Task.CompletedTask;

    public Task<MembershipModel?> GetCardsAsync(CancellationToken cancellationToken = default)
    {
        var cards = GetCards().ToList();
        
        // True for an empty or unauthenticated user, unless UserWasMember is set. For example, an
        // Unauthenticated user who was never a member gets 0 points and zero worth, but still
        // keeps its one card.
        var hasNoPoints = (IsEmptyUser || Status != AuthenticationStatus.Authenticated) && !UserWasMember;
        // Default ranges are 10 to 4,999 points, 1 to 399 for the redeemable worth and 1 to 499
        // for the total worth.
        var points = (uint)_random.Next(10, 5000);
        decimal pointsWorth = _random.Next(1, 400);
        decimal totalWorth = _random.Next(1, 500);
        
        // UI test scenarios narrow the ranges. Moins de 400 Points gives 0 to 398 points and 0 to
        // 3 worth. The 3-digit scenario gives 400 to 998 points and 100 to 998 worth, and the
        // 4-digit one gives 1,000 to 9,998 for all three. Any other name keeps the defaults.
        if (TestsUI.Item1)
        {
            switch (TestsUI.Item2)
            {
                case "Moins de 400 Points":
                    points = (uint) _random.Next(0, 399);
                    pointsWorth = _random.Next(0, 4);
                    totalWorth = _random.Next(0, 4);
                    break;
                case "Récompense à 3 chiffres":
                    points = (uint) _random.Next(400, 999);
                    pointsWorth = _random.Next(100, 999);
                    totalWorth = _random.Next(100, 999);
                    break;
                case "Récompense à 4 chiffres":
                    points = (uint) _random.Next(1000, 9999);
                    pointsWorth = _random.Next(1000, 9999);
                    totalWorth = _random.Next(1000, 9999);
                    break;
            }
        }
        MembershipModel? result;
        // A membership exists when the status yields cards or the user was a member. Every status
        // handled in GetCards yields at least one card, so null comes only from an unlisted status
        // without UserWasMember.
        if (cards.Any() || UserWasMember)
        {
            // A former member gets an empty card list. Electronic receipts follow the context's
            // third flag but are off for an empty user.
            result = new MembershipModel(
                hasInvalidEmail: false,
                hasInvalidPostalCode: false,
                invalidFieldMessage: null,
                electronicReceiptsEnabled: !IsEmptyUser && _appGatewayUserContext.FakeAccountUserDetails.Item3,
                dortevikPoints: hasNoPoints ? 0 : points,
                dortevikPointsRedeemableWorth: hasNoPoints ? decimal.Zero : pointsWorth,
                dortevikPointsTotalWorth: hasNoPoints ? decimal.Zero : totalWorth,
                cards: UserWasMember 
                    ? new List<CardModel>(0)
                    : GetCards());
        }
        else result = null;
        
        return Task.FromResult(result);

        // The yielded cards depend on the authentication status read at enumeration time. The
        // method is enumerated twice, once for the Any check and once for the model, so each
        // enumeration produces new CardModel instances. The status is the simulated one when the debug
        // page chose it.
        IEnumerable<CardModel> GetCards()
        {
            // Authenticated yields four cards, dated one to four days before now. The three
            // unauthenticated states yield one card each, and any other status yields none.
            switch (Status)
            {
                case AuthenticationStatus.Authenticated:
                    yield return
                        new CardModel("606171111111111111111", DateTime.UtcNow.AddDays(-1), "TODO", "TODO");
                    yield return
                        new CardModel("606171222222222222222", DateTime.UtcNow.AddDays(-2), "TODO", "TODO", true);
                    yield return
                        new CardModel("606171333333333333333", DateTime.UtcNow.AddDays(-3), "TODO", "TODO", false);
                    yield return
                        new CardModel("606171444444444444444", DateTime.UtcNow.AddDays(-4), "TODO", "TODO", false);
                    break;
                case AuthenticationStatus.UnauthenticatedNotAMember:
                    yield return new CardModel("812312341234", DateTime.UtcNow.AddDays(-1), "TODO", "TODO");
                    break;
                case AuthenticationStatus.Unauthenticated:
                    yield return new CardModel("41231234123", DateTime.UtcNow.AddDays(-1), "TODO", "TODO");
                    break;
                case AuthenticationStatus.UnauthenticatedLockedOut:
                    yield return new CardModel("306171111111111111111", DateTime.UtcNow.AddDays(-1), "TODO", "TODO");
                    break;
            }
        }
    }

    public Task<CardValidationResponseModel> ValidateCardAsync(string cardNumber, string postalCode, CancellationToken cancellationToken = default)
    {
        // The checks run in order, so a card ending in 0000 throws AccountAlreadyHasCardException
        // even when the postal code is also the trigger value.
        if (cardNumber.EndsWith("0000"))
        {
            throw new AccountAlreadyHasCardException("<ceci est un test> AccountAlreadyHasCardException");
        }
        
        // Exact, case-sensitive comparison, so a lowercase or spaced form of the trigger code
        // doesn't throw. The random birth year falls between 1900 and 2007.
        if (postalCode == "H0H0H0")
        {
            throw new PostalCodeDoesNotMatchCardException("<ceci est un test> PostalCodeDoesNotMatchCardException");
        }
        
        // A card ending in 2222 gets no consent and no address. The PersonalInfo step is
        // chosen only when the postal code is blank and the card ends in 1111.
        return Task.FromResult(new CardValidationResponseModel(
            mustShowConsent: !cardNumber.EndsWith("2222"),
            nextStep: string.IsNullOrWhiteSpace(postalCode) && cardNumber.EndsWith("1111")
                ? CardValidationStepEnum.PersonalInfo
                : CardValidationStepEnum.Address,
            cardAddress: cardNumber.EndsWith("2222")
                ? null
                : new CardAddressModel("100, rue Exemple", "porte de derrière", "A1A 1A1", "Villeexemple", ProvinceEnum.Quebec, "555 555-0100", "555 555-0101"),
            personalInfo: new PersonalInfoModel(_random.Next(1900, 2008))));
    }
    
    public Task<MembershipModel?> LinkDortevikCardAsync(string cardNumber, string postalCode, int birthYear, CardAddressModel address, bool consentToCommunications)
    {
        // Address Line2 is the trigger: test1 to test4, in any letter case, throw the matching
        // exception. A null Line2 makes every check false, and the link succeeds.
        if (address.Line2?.ToLowerInvariant() == "test1")
        {
            throw new AccountAlreadyHasCardException("<ceci est un test> AccountAlreadyHasCardException");
        }
        else if (address.Line2?.ToLowerInvariant() == "test2")
        {
            throw new PostalCodeDoesNotMatchCardException("<ceci est un test> PostalCodeDoesNotMatchCardException");
        }
        else if (address.Line2?.ToLowerInvariant() == "test3")
        {
            throw new CardAlreadyLinkedToAnotherAccountException("<ceci est un test> CardAlreadyLinkedToAnotherAccountException");
        }
        else if (address.Line2?.ToLowerInvariant() == "test4")
        {
            throw new AddressRequiredException("<ceci est un test> AddressRequiredException");
        }
        
        // Success returns a fixed 600-point membership holding only the card just linked, whatever
        // the postal code, birth year or consent.
        return Task.FromResult((MembershipModel?)new MembershipModel(
            hasInvalidEmail: false,
            hasInvalidPostalCode: false,
            invalidFieldMessage: null,
            electronicReceiptsEnabled: _appGatewayUserContext.FakeAccountUserDetails.Item3,
            dortevikPoints: 600,
            dortevikPointsRedeemableWorth: 4,
            dortevikPointsTotalWorth: 5,
            cards:  new []
            {
                new CardModel(cardNumber, DateTime.UtcNow.AddDays(-1), "TODO", "TODO")
            }));
    }

    /// <summary>
    /// Starts from a fresh GetCardsAsync result, so points and worth are drawn again rather than
    /// kept from an earlier call.
    /// </summary>
    public async Task<MembershipModel?> DeactivateCardAsync(string cardNumber, bool wasStolen)
    {
        var membership = await GetCardsAsync();
        
        // Drops the card by case-insensitive number match; an unknown number leaves all cards in
        // place. When GetCardsAsync returns null, the Cards access throws NullReferenceException.
        var cards = membership!.Cards.Where(c => !string.Equals(c.Number, cardNumber, StringComparison.OrdinalIgnoreCase));
        
        return new MembershipModel(
            membership.HasInvalidEmail,
            membership.HasInvalidPostalCode,
            membership.InvalidFieldMessage,
            membership.ElectronicReceiptsEnabled,
            membership.DortevikPoints,
            membership.DortevikPointsRedeemableWorth,
            membership.DortevikPointsTotalWorth,
            cards
        );
    }

    public Task LinkLegacyCardAsync(string cardNumber, string postalCode, CardAddressModel address, bool consentToCommunications)
    {
        // The same trigger words as LinkDortevikCardAsync, but mapped to different exceptions, with
        // test5 added. UI tests must use the mapping of the method they drive.
        if (address.Line2?.ToLowerInvariant() == "test1")
        {
            throw new AccountAlreadyHasCardException("<ceci est un test> AccountAlreadyHasCardException");
        }
        else if (address.Line2?.ToLowerInvariant() == "test2")
        {
            throw new CardAlreadyLinkedToAnotherAccountException("<ceci est un test> CardAlreadyLinkedToAnotherAccountException");
        }
        else if (address.Line2?.ToLowerInvariant() == "test3")
        {
            throw new AddressRequiredException("<ceci est un test> AddressRequiredException");
        }
        else if (address.Line2?.ToLowerInvariant() == "test4")
        {
            throw new InvalidCardException("<ceci est un test> InvalidCardException");
        }
        else if (address.Line2?.ToLowerInvariant() == "test5")
        {
            throw new PostalCodeDoesNotMatchCardException("<ceci est un test> PostalCodeDoesNotMatchCardException");
        }
        
        // No trigger matched, so the link succeeds with nothing stored, and a later GetCardsAsync
        // is unchanged.
        return Task.CompletedTask;
    }

    public Task UnlinkCardAsync() => Task.CompletedTask;
    
    /// <summary>
    /// Consent isn't stored, and GetCardsAsync keeps reading electronic receipts from the user
    /// context.
    /// </summary>
    public Task SetElectronicReceiptConsentAsync(bool consent)
    {
        return Task.CompletedTask;
    }

    public Task<AirMilesBalanceModel> GetAirMilesBalanceAsync(CancellationToken cancellationToken = default)
    {
        // Throws before any value is drawn, with the flag's name as the message.
        if (AirMilesSessionExpired)
        {
            throw new AirMilesAuthenticationRequiredException(nameof(AirMilesSessionExpired));
        }
        
        // Each of the three values is drawn on its own, between 5 and 49,999, so the conversion to
        // unsigned never fails.
        var balance = new AirMilesBalanceModel(
            Convert.ToUInt32(_random.Next(5, 50_000)), 
            Convert.ToUInt32(_random.Next(5, 50_000)), 
            Convert.ToUInt32(_random.Next(5, 50_000)));
        
        return Task.FromResult(balance);
    }
    
    #endregion Account

    #region Miscellaneous
    
    /// <summary>
    /// Never reports maintenance.
    /// </summary>
    public Task<bool> GetServerInMaintenance(CancellationToken cancellationToken = default)
    {
        return Task.FromResult(false);
    }
    
    /// <summary>
    /// Ignores the store id. With the flag set, the URL is the data server base plus a fixed
    /// product-finder path; otherwise it is an empty string.
    /// </summary>
    public Task<string> GetProductFinderWebviewUrl(long storeId, CancellationToken cancellationToken = default)
        => Task.FromResult(StoreHasProductFinder
            ? $"{_env.DataServerBaseUrl}webview/en/product-finder/6140"
            : string.Empty);
    #endregion Miscellaneous

    #region Ad

    /// <summary>
    /// Returns five groups of one to four ads each. The province and the current language go into
    /// the picture text, and the same URL fills both picture arguments.
    /// </summary>
    public virtual Task<List<List<AdModel>>> GetAdsAsync(int province, CancellationToken cancellationToken = default)
    {
        return Task.FromResult(Enumerable.Range(1, 5)
            .Select(i =>
                Enumerable.Range(1, _random.Next(1, 5))
                    .Select(j =>
                    {
                        // The seed joins i and j, so group 2, ad 3 gives 23. Seeds stay between 11
                        // and 54, so each ad in one call gets a different picture.
                        var pictureUrl = FakePictureUrl(
                            $"publicité {_translateService.Language.TwoLetterISOLanguageName} avec province {province}",
                            600,
                            400, ushort.Parse($"{i}{j}"));

                        return new AdModel(pictureUrl, pictureUrl,
                            "publicité");
                    })
                    .ToList())
            .ToList());
    }

    #endregion

    #region Aisle

    /// <summary>
    /// Returns the three top-level roots sorted by position and converted with the web views base
    /// URL. The JSON is deserialized again on each call, so callers never share objects.
    /// </summary>
    public virtual Task<List<AisleModel>> GetRootAislesAsync(CancellationToken cancellationToken = default)
        => Task.FromResult(JsonConvert.DeserializeObject<CategoryTreeResultApiModel>(_fakeAisles)!.Children
            .OrderBy(x => x.Position).Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList());
    
    /// <summary>
    /// Same roots as GetRootAislesAsync, but converted to trees so the sub-aisles come along.
    /// </summary>
    public virtual Task<List<AisleTreeModel>> GetAllAislesAsync(CancellationToken cancellationToken = default)
        => Task.FromResult(JsonConvert.DeserializeObject<CategoryTreeResultApiModel>(_fakeAisles)!.Children
            .OrderBy(x => x.Position).Select(x => x.ToTree(_env.WebViewsBaseUrl)).ToList());

    /// <summary>
    /// Reads the nested aisle list instead, which holds two roots.
    /// </summary>
    public virtual Task<List<AisleTreeModel>> GetCategoriesTreeAsync(CancellationToken cancellationToken = default)
        => Task.FromResult(JsonConvert.DeserializeObject<CategoryTreeResultApiModel>(_fakeAisles)!.Aisle.Children
            .OrderBy(x => x.Position).Select(x => x.ToTree(_env.WebViewsBaseUrl)).ToList());
    
    /// <summary>
    /// Same source and result as GetAllAislesAsync.
    /// </summary>
    public virtual Task<List<AisleTreeModel>> GetThemedBasketsTreeAsync(CancellationToken cancellationToken = default)
        => Task.FromResult(JsonConvert.DeserializeObject<CategoryTreeResultApiModel>(_fakeAisles)!.Children
            .OrderBy(x => x.Position).Select(x => x.ToTree(_env.WebViewsBaseUrl)).ToList());

    #endregion Aisles

    #region Biometric

    /// <summary>
    /// Waits the fixed delay, then returns an empty challenge. Cancelling the token makes
    /// Task.Delay throw TaskCanceledException.
    /// </summary>
    public virtual async Task<CreateChallengeModel> CreateChallengeAsync(string userId, string deviceId, string applicationId, CancellationToken cancellationToken = default)
    {
        await Task.Delay(FakeDelayDuration, cancellationToken);
        return new CreateChallengeModel();
    }
    
    public virtual async Task RegisterDeviceAsync(string deviceName, string appId, string publicKey, CancellationToken cancellationToken = default)
    {
        await Task.Delay(FakeDelayDuration, cancellationToken);
    }
    
    public virtual async Task RemoveDeviceAsync(string deviceId, CancellationToken cancellationToken = default)
    {
        await Task.Delay(FakeDelayDuration, cancellationToken);
    }

    #endregion Biometric
    
    #region Cart

    /// <summary>
    /// Sums quantities, so entries of 2 and 3 give 5, while TotalDifferentProducts counts entries
    /// and gives 2.
    /// </summary>
    private int TotalProducts => _entries.Sum(x => x.Quantity);
    private int TotalDifferentProducts => _entries.Count();

    public async Task<(int TotalProducts, int TotalDifferentProducts, DeliveryInfoModel? DeliveryInfo, long ContextStoreId)> GetCartAsync(CancellationToken cancellationToken = default)
    {
        // Taking the lock keeps these totals consistent with concurrent adds and removes.
        using var _ = await _lock.LockAsync();

        // An empty user always sees an empty cart, even after products were added to this
        // instance.
        // The cart is kept for the user's store.
        var storeId = _appGatewayUserContext.FakeAccountUserDetails.PreferedStore?.Id ?? 0;
        return IsEmptyUser
            ? (0, 0, null, storeId)
            : (TotalProducts, TotalDifferentProducts, null, storeId);
    }
    
    public async Task<(int TotalProducts, int TotalDifferentProducts, List<(int Index, int Quantity, bool IsNewProduct)> ChangedIndexes)> AddProductToCartAsync(IEnumerable<CartEntryModel> products)
    {
        using var _ = await _lock.LockAsync(); 
        
        // The products sequence is enumerated twice, once here and once for the returned indexes.
        // A lazy sequence therefore runs twice. Each product gets the index of its own new entry.
        var firstIndex = _entries.Count;
        // Appends in input order, so the first new product lands at the old count. For example,
        // with entries of quantities 2 and 3, adding quantities 1 and 4 returns totals of 10 and 4
        // with indexes (2, 1, true) and (3, 4, true). IsNewProduct is true every time, because
        // entries are never merged.
        _entries.AddRange(products);

        return (TotalProducts, TotalDifferentProducts, products.Select((x, i) => (firstIndex + i, x.Quantity, true)).ToList());
    }

    /// <summary>
    /// Leaves the stored entry as it is and echoes the model's quantity with the current totals.
    /// </summary>
    public Task<(int TotalProducts, int TotalDifferentProducts, int Quantity)> UpdateCartEntryAsync(int index, CartEntryModel model)
        => Task.FromResult((TotalProducts, TotalDifferentProducts, model.Quantity));
    
    public async Task<(int TotalProducts, int TotalDifferentProducts)> RemoveProductFromCartAsync(int index)
    {
        using var _ = await _lock.LockAsync();
        
        // An index outside 0 to Count-1 throws ArgumentOutOfRangeException. Later entries shift
        // down by one, so indexes returned by earlier adds move.
        _entries.RemoveAt(index);

        return (TotalProducts, TotalDifferentProducts);
    }

    public async Task ClearCartAsync()
    {
        using var _ = await _lock.LockAsync();
        
        // Empties only this instance's cart.
        _entries.Clear();
    }

    #endregion Cart

    #region Coupons

    public virtual Task<GetCouponsResponseModel> GetCouponsAsync(CancellationToken cancellationToken = default)
    {
        string serviceResponse;
        
        // Only the Sans coupon scenario gets the empty answer. Every other scenario name,
        // including the card ones, gets the two test coupons.
        if (TestsUI.Item1)
        {
            switch (TestsUI.Item2)
            {
                case "Sans coupon":
                    serviceResponse = _testUIFakeGetCoupons_NoCouponResponse;
                    break;
                default:
                    serviceResponse = _testUIFakeGetCouponsResponse;
                    break;
            }
        } 
        else serviceResponse = _fakeGetCouponsResponse;

        // Deserialized again on every call, so status changes made by an earlier clip or unclip
        // are gone.
        var result = JsonConvert.DeserializeObject<GetCouponsResponseApiModel>(serviceResponse)!;
        
        // Image URLs are set on the API models before conversion, so the converted coupons carry
        // them.
        foreach (var coupon in result.ActiveCoupons)
        {
            coupon.ImageUrl = GetCouponImageUrl(coupon);
        }

        foreach (var coupon in result.BurnedCoupons)
        {
            coupon.ImageUrl = GetCouponImageUrl(coupon);
        }
        
        return Task.FromResult(result.ToBusiness(_env.CouponsImageServerBaseUrl));
    }

    /// <summary>
    /// The picture text joins the status code, banner code, days left and language with hyphens.
    /// Coupon C1001 with a French interface gives A-MQ-30-fr, at 108 by 72, with no seed.
    /// </summary>
    private static string GetCouponImageUrl(CouponApiModel coupon) => $"{FakePictureUrl($"{GetStatusEnumAbreviationForImage(coupon.Status)}-{GetBannerEnumAbreviationForImage(coupon.BannerCode)}-{coupon.ValidityDaysLeft}-{_translateService.Language.TwoLetterISOLanguageName}", 108, 72)}";

    public virtual async Task<ClipCouponResponseModel> ClipCouponAsync(
        IEnumerable<CouponModel> coupons)
    {
        // Starts from a fresh coupon list, so each call clips against the canned data, not against
        // earlier clips.
        var response = await GetCouponsAsync();

        // The coupons sequence is enumerated here, in the loop, and again in the error check when
        // the description matches, so a lazy sequence runs several times.
        var clippedCoupons = new List<ClipCouponResponseModel.ClippedCouponModel>(coupons.Count());
        
        foreach (var coupon in coupons)
        {
            // A coupon whose Id isn't among the active coupons gives -1, and ElementAt(-1) throws
            // ArgumentOutOfRangeException.
            var couponIndex = response.ActiveCoupons.FindIndex(
                c => c.Id == coupon.Id);

            // Simulating success of API clip coupon call
            var apiCoupon = CouponApiModel.FromBusiness(response.ActiveCoupons.ElementAt(couponIndex));

            // The clipped status replaces the list item, so GetUpdateResponse counts it below.
            apiCoupon.Status = CouponApiModel.GetCouponStatusName(
                CouponStatusEnum.Clipped);
        
            response.ActiveCoupons[couponIndex] =
                apiCoupon.ToBusiness(_env.CouponsImageServerBaseUrl);
            
            // Simulating error on clip coupon for specific error message even if api returned success
            if (coupon.Description == "PutClipErreurWAPIECPN004" && coupons.Count() == 1)
            {
                // The error flag is set only when the trigger coupon is clipped alone. In a batch
                // it reports success like the others.
                clippedCoupons.Add(new ClipCouponResponseModel.ClippedCouponModel(apiCoupon.CouponTypeId, apiCoupon.CouponId, CouponApiModel.GetCouponStatus(apiCoupon.Status), true));
            }
            else
            {
                clippedCoupons.Add(new ClipCouponResponseModel.ClippedCouponModel(apiCoupon.CouponTypeId, apiCoupon.CouponId, CouponApiModel.GetCouponStatus(apiCoupon.Status), false));
            }
        }

        // Recounts clipped coupons after all changes; the other totals stay as they were read.
        var couponStats = GetUpdateResponse(response);
        
        return new ClipCouponResponseModel(couponStats, clippedCoupons);
    }

    public virtual async Task<GetCouponsResponseModel> UnclipCouponAsync(
        CouponModel coupon)
    {
        var response = await GetCouponsAsync();
        
        var couponIndex = response.ActiveCoupons.FindIndex(
            c => c.Id == coupon.Id);
        
        var apiCoupon = CouponApiModel.FromBusiness(
            response.ActiveCoupons.ElementAt(couponIndex));

        // A coupon that can't be unclipped returns the fresh list unchanged, without the recount.
        if (apiCoupon.CannotUnclip)
        {
            return response;
        }
        
        // The status is stored as the enum member's name, which the conversion below reads back.
        apiCoupon.Status =
            Enum.GetName(typeof(CouponStatusEnum),
                CouponStatusEnum.Available)!;
        
        response.ActiveCoupons[couponIndex] =
            apiCoupon.ToBusiness(_env.CouponsImageServerBaseUrl);

        return GetUpdateResponse(response);
    }

    /// <summary>
    /// Counts active coupons whose status is Clipped or Unclippable and rebuilds the response with
    /// that count. The coupon count, dollar and point totals and both lists pass through unchanged.
    /// For example, one Clipped and one Unclippable active coupon give 2, whatever the service
    /// reported.
    /// </summary>
    private static GetCouponsResponseModel GetUpdateResponse(
        GetCouponsResponseModel response)
    {
        CouponStatusEnum[] clippedStatuses =
        {
            CouponStatusEnum.Clipped, CouponStatusEnum.Unclippable
        };
        
        var updatedClippedCouponsCount = response.ActiveCoupons
            .Where(x => clippedStatuses.Contains(x.Status)).Count();
        
        return new GetCouponsResponseModel(updatedClippedCouponsCount,
            response.CouponsCount, response.TotalInDollars,
            response.TotalInPoints, response.ActiveCoupons,
            response.BurnedCoupons);
    }
    
    /// <summary>
    /// Maps the API status text to the picture code, matching ClippedNotUnclipable as a literal
    /// string. An unknown status gives an empty code, which leaves the picture text starting with a
    /// hyphen.
    /// </summary>
    private static string GetStatusEnumAbreviationForImage(string status) => status switch
    {
        nameof(CouponStatusEnum.Available) => "A",
        nameof(CouponStatusEnum.AvailableSoon) => "AS",
        nameof(CouponStatusEnum.Clipped) => "C",
        "ClippedNotUnclipable" => "CN",
        nameof(CouponStatusEnum.Burned) => "B",
        _ => ""
    };
    
    /// <summary>
    /// Maps the banner code to a short picture code; an unknown banner gives an empty code.
    /// </summary>
    private static string GetBannerEnumAbreviationForImage(string banner) => banner switch
    {
        nameof(BannerCodeEnum.ValroliaQC) => "MQ",
        nameof(BannerCodeEnum.ValroliaON) => "MO",
        nameof(BannerCodeEnum.Dortevik) => "M",
        nameof(BannerCodeEnum.SyveLin) => "S",
        nameof(BannerCodeEnum.PJC) => "P",
        nameof(BannerCodeEnum.Brunet) => "B",
        _ => ""
    };
    
    #endregion Coupons

    #region Favourites

    /// <summary>
    /// Two aisle groups with three products in all. entryNumber runs across both groups, and only
    /// the milk entry carries picking options.
    /// </summary>
    private const string _fakeFavouritesJson = """
        {
          "aisles": [
            { "aisleId": "fruits-vegetables", "name": "Fruits et légumes", "totalProducts": 2,
              "products": [
                { "entryNumber": 0, "quantity": 2, "product": { "sku": "00000001", "name": { "parts": [ { "text": "Bananes" } ] }, "pdpURL": "webview/fr/products/20000001" } },
                { "entryNumber": 1, "quantity": 1, "product": { "sku": "00000002", "name": { "parts": [ { "text": "Pommes Cortland" } ] }, "pdpURL": "webview/fr/products/20000002" } } ] },
            { "aisleId": "dairy-eggs", "name": "Produits laitiers et oeufs", "totalProducts": 1,
              "products": [
                { "entryNumber": 2, "quantity": 1, "product": { "sku": "00000003", "name": { "parts": [ { "text": "Lait 2 %" } ] }, "pdpURL": "webview/fr/products/20000006" },
                  "options": { "pickingConfigurationCode": "FORMAT", "pickingOptionCode": "2L" } } ] }
          ]
        }
        """;

    /// <summary>
    /// Favourite changes aren't stored, so GetFavouritesAsync keeps returning the same groups.
    /// </summary>
    public Task AddToFavouritesAsync(CartEntryModel entry) => Task.CompletedTask;

    /// <summary>
    /// An empty user gets no groups. Otherwise the JSON groups are converted with the web views
    /// base URL.
    /// </summary>
    public Task<List<FavouriteAisleGroupModel>> GetFavouritesAsync(CancellationToken cancellationToken = default)
    {
        return IsEmptyUser
            ? Task.FromResult(new List<FavouriteAisleGroupModel>(0))
            : Task.FromResult(JsonConvert.DeserializeObject<FavouritesResponseApiModel>(_fakeFavouritesJson)!
                .Aisles.Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList());
    }

    public Task UpdateFavouriteAsync(int index, CartEntryModel entry) => Task.CompletedTask;

    public Task RemoveFromFavouritesAsync(string sku) => Task.CompletedTask;

    #endregion Favourites

    #region Orders

    /// <summary>
    /// Creates 93 orders, dated from now back one day apart. The first three take a random status
    /// that isn't completed, and the rest take a random completed status, so in-progress orders
    /// come first.
    /// </summary>
    private static IEnumerable<OrderModel> GenerateOrders()
    {
        var types = Enum.GetValues<OrderTypeEnum>().Where(x => x != OrderTypeEnum.None).ToList();
        var allStatuses = Enum.GetValues<OrderStatusEnum>().Where(x => x != OrderStatusEnum.None).ToList();
        var completedStatuses = OrderModel.CompletedStatuses;
        // The statuses left after removing None and the completed ones.
        var currentStatuses = allStatuses.Except(completedStatuses).ToList();

        var date = DateTime.Now;

        foreach (var i in Enumerable.Range(1, 93))
        {
            // Totals are 100 to 9,999 cents divided by 100, so 1.00 to 99.99. The boolean is a
            // coin flip. Every order has the same pickup details, with two UTC times two hours
            // apart.
            yield return new OrderModel(
                Guid.NewGuid().ToString("N"),
                types[_random.Next(0, types.Count)],
                i <= 3 
                    ? currentStatuses[_random.Next(0, currentStatuses.Count)] 
                    : completedStatuses[_random.Next(0, completedStatuses.Count)],
                date,
                new Uri("https://perdu.com"),
                "Fake store",
                Convert.ToDecimal(_random.Next(100, 10000)) / 100,
                _random.Next(0, 2) == 0,
                new DeliveryInfoModel(
                    DeliveryServiceTypeEnum.Pickup,
                    "H1H 1H1",
                    "Fake address line 1",
                    "Fake city",
                    "Fake store",
                    DateTime.UtcNow,
                    DateTime.UtcNow.AddHours(2)));
            
            date = date.AddDays(-1);
        }
    }
    
    /// <summary>
    /// pageIndex starts at 1, and a null or empty status list means no filter. For example, with 93
    /// orders, pageSize 20 and page 5, the method returns orders 80 to 92, false for more pages,
    /// and a page count of ceil(93 / 20) = 5.
    /// </summary>
    public Task<(List<OrderModel>, bool, int)> GetOrderHistoryAsync(int pageSize, int pageIndex = 1,
        IEnumerable<OrderStatusEnum>? includedStatuses = default, 
        CancellationToken cancellationToken = default)
    {
        // Returns an empty history for an empty user, or for a user whose account has ECommerce
        // set together with the fourth flag. In every other case, the 93 generated orders are
        // filtered and paged. The account has no store until the user chooses one (sign-in asks
        // the history first).
        return IsEmptyUser || _appGatewayUserContext.FakeAccountUserDetails.Item2?.ECommerce == true && _appGatewayUserContext.FakeAccountUserDetails.Item4
            ? Task.FromResult<(List<OrderModel>, bool, int)>(new(new List<OrderModel>(0), false, 0))
            : Task.FromResult((
                _orders.Where(x => includedStatuses == null || !includedStatuses.Any() || includedStatuses.Contains(x.Status))
                    .Skip(pageSize * (pageIndex - 1)).Take(pageSize).ToList(),
                _orders.Where(x => includedStatuses == null || !includedStatuses.Any() || includedStatuses.Contains(x.Status))
                    .Skip(pageSize * pageIndex).Any(),

                (int) Math.Ceiling((double)_orders.Where(x => includedStatuses == null || !includedStatuses.Any() || includedStatuses.Contains(x.Status))
                    .Count() / pageSize)
            ));
    }

    #endregion Orders

    #region Product

    /// <summary>
    /// A header and three suggestion terms, each mapped to a search path.
    /// </summary>
    private const string _fakePopularProductsJson = """
        { "header": "Recherches populaires", "suggestions": { "lait": "webview/fr/search/lait", "pain": "webview/fr/search/pain", "oeufs": "webview/fr/search/oeufs" } }
        """;

    /// <summary>
    /// Fixed autocomplete answer: two suggestion terms, one product and a result count of 2.
    /// </summary>
    private const string _fakeSearchSuggestionsJson = """
        {
          "suggestions": { "bananes": "webview/fr/search/bananes", "bananes plantains": "webview/fr/search/bananes%20plantains" },
          "products": [ { "sku": "00000001", "name": { "parts": [ { "text": "Bananes" } ] }, "brand": { "parts": [ { "text": "Vergers du Nord" } ] },
            "format": { "parts": [ { "text": "1 kg" } ] }, "pdpURL": "webview/fr/products/20000001", "icons": [ "Sale" ], "variantId": "V1",
            "priceSets": [ { "id": 1, "prices": [ { "title": "effectivePrice", "parts": [ { "text": "1,49 $" } ] },
                                                  { "title": "regularPrice", "parts": [ { "text": "1,79 $", "strikethrough": true, "color": "GRAY" } ] } ] } ],
            "addToCart": { "minQuantity": 1, "maxQuantity": 24, "incrementQuantity": 1, "incrementUnit": "un" } } ],
          "nbrResults": 2
        }
        """;

    /// <summary>
    /// Lazy: each enumeration deserializes the product JSON again and sets one language-tagged
    /// picture per product. Taking only a few products stops the loop early.
    /// </summary>
    private static IEnumerable<ProductModel> GetProducts()
    {
        var products = JsonConvert.DeserializeObject<PaginatedProductsResponseApiModel>(_fakeProductsJson)!.Products;

        foreach (var product in products)
        {
            product.MainImages = new[] { FakePictureUrl($"produit {_translateService.Language.TwoLetterISOLanguageName}", 120, 120) };
            
            yield return product.ToBusiness(_env.WebViewsBaseUrl);
        }
    }

    /// <summary>
    /// Five products with different price sets and icons. Usual products, SKU search, barcode
    /// lookup and variants all read from it.
    /// </summary>
    private const string _fakeProductsJson = """
        {
          "products": [
            { "sku": "00000001", "name": { "parts": [ { "text": "Bananes" } ] }, "brand": { "parts": [ { "text": "Vergers du Nord" } ] },
              "format": { "parts": [ { "text": "1 kg" } ] }, "pdpURL": "webview/fr/products/20000001", "icons": [ "Sale" ], "variantId": "V1",
              "priceSets": [ { "id": 1, "prices": [ { "title": "effectivePrice", "parts": [ { "text": "1,49 $" } ] },
                                                    { "title": "regularPrice", "parts": [ { "text": "1,79 $", "strikethrough": true, "color": "GRAY" } ] } ] } ],
              "addToCart": { "minQuantity": 1, "maxQuantity": 24, "incrementQuantity": 1, "incrementUnit": "un" } },
            { "sku": "00000002", "name": { "parts": [ { "text": "Pommes Cortland" } ] }, "brand": { "parts": [ { "text": "Vergers du Nord" } ] },
              "format": { "parts": [ { "text": "3 lb" } ] }, "pdpURL": "webview/fr/products/20000002", "variantId": "V1",
              "priceSets": [ { "id": 1, "prices": [ { "title": "effectivePrice", "parts": [ { "text": "4,99 $" } ] } ] } ],
              "addToCart": { "minQuantity": 1, "maxQuantity": 12, "incrementQuantity": 1, "incrementUnit": "un" } },
            { "sku": "00000003", "name": { "parts": [ { "text": "Lait 2 %" } ] }, "brand": { "parts": [ { "text": "Laiterie Exemple" } ] },
              "format": { "parts": [ { "text": "2 L" } ] }, "pdpURL": "webview/fr/products/20000006", "icons": [ "Points" ], "variantId": "V1",
              "priceSets": [ { "id": 1, "prices": [ { "title": "effectivePrice", "parts": [ { "text": "5,29 $" } ] },
                                                    { "title": "memberPrice", "parts": [ { "text": "4,99 $", "color": "RED" } ] } ] } ],
              "addToCart": { "minQuantity": 1, "maxQuantity": 10, "incrementQuantity": 1, "incrementUnit": "un" } },
            { "sku": "00000004", "name": { "parts": [ { "text": "Pain de blé entier" } ] }, "brand": { "parts": [ { "text": "Boulangerie Exemple" } ] },
              "format": { "parts": [ { "text": "675 g" } ] }, "pdpURL": "webview/fr/products/20000009", "icons": [ "HealtyChoice" ],
              "priceSets": [ { "id": 1, "prices": [ { "title": "effectivePrice", "parts": [ { "text": "3,49 $" } ] } ] } ],
              "addToCart": { "minQuantity": 1, "maxQuantity": 6, "incrementQuantity": 1, "incrementUnit": "un" } },
            { "sku": "00000005", "name": { "parts": [ { "text": "Fromage cheddar" } ] }, "brand": { "parts": [ { "text": "Laiterie Exemple" } ] },
              "format": { "parts": [ { "text": "400 g" } ] }, "pdpURL": "webview/fr/products/20000008", "icons": [ "Promotion" ],
              "priceSets": [ { "id": 1, "prices": [ { "title": "effectivePrice", "parts": [ { "text": "6,99 $" } ] },
                                                    { "title": "potentialPromo", "parts": [ { "text": "2 pour 12 $" } ] } ] } ],
              "addToCart": { "minQuantity": 1, "maxQuantity": 8, "incrementQuantity": 1, "incrementUnit": "un" } }
          ]
        }
        """;
    
    /// <summary>
    /// The SKUs are materialized once, so Contains doesn't re-run a lazy sequence for each product.
    /// A page size of 100 covers all five products, and an empty user gets an empty list.
    /// </summary>
    public async Task<List<ProductModel>> SearchProductsBySkuAsync(IEnumerable<string> skus, CancellationToken cancellationToken = default)
    {
        skus = skus as List<string> ?? skus.ToList();

        var (allResults, _) = await GetUsualProductsAsync(100, cancellationToken: cancellationToken);
        
        return allResults?.Where(x => skus.Contains(x.Sku)).ToList() ?? new List<ProductModel>(0);
    }
    
    /// <summary>
    /// Ignores the barcode and province and returns a random product. For an empty user the list is
    /// empty, Random.Next(0, 0) returns 0, and indexing then throws ArgumentOutOfRangeException.
    /// </summary>
    public async Task<ProductModel> GetProductByBarCodeAsync(string barcode, ProvinceEnum province, CancellationToken cancellationToken = default)
    {
        var (allResults, _) = await GetUsualProductsAsync(100, cancellationToken: cancellationToken);
        
        return allResults[_random.Next(0, allResults.Count)];
    }

    /// <summary>
    /// pageIndex starts at 1. With pageSize 2, page 2 returns products 3 and 4 with true, since a
    /// fifth remains; page 3 returns the fifth with false.
    /// </summary>
    public Task<(List<ProductModel>, bool)> GetUsualProductsAsync(int pageSize, int pageIndex = 1, CancellationToken cancellationToken = default)
    {
        if (IsEmptyUser)
        {
            return Task.FromResult((new List<ProductModel>(0), false));
        }
            
        var products = JsonConvert.DeserializeObject<PaginatedProductsResponseApiModel>(_fakeProductsJson)!.Products;

        var items =  products.Skip(pageSize * (pageIndex - 1)).Take(pageSize).ToList();

        foreach (var item in items)
        {
            // Pictures are set only on this page's items, before conversion.
            item.MainImages = new[] { FakePictureUrl($"produit {_translateService.Language.TwoLetterISOLanguageName}", 120, 120) };
        }
        
        return Task.FromResult((items.Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList(), products.Skip(pageSize * pageIndex).Any()));
    }
    
    /// <summary>
    /// Ignores the input and returns the same suggestions and product on every call. The tuple
    /// element names differ from the signature's, which doesn't matter because tuple conversion
    /// ignores names.
    /// </summary>
    public Task<(List<SearchSuggestionModel> Suggestions, List<ProductModel>? Products)> GetProductAutocompleteSuggestionsAsync(string input, CancellationToken cancellationToken = default)
    {
        var autocompleteResponse = JsonConvert.DeserializeObject<AutocompleteResponseApiModel>(_fakeSearchSuggestionsJson)!;
        
        return Task.FromResult<(List<SearchSuggestionModel> Suggestions, List<ProductModel>? results)>(
            (autocompleteResponse.GetSuggestions(_env.WebViewsBaseUrl),
            autocompleteResponse.Products?.Select(x => x.ToBusiness(_env.WebViewsBaseUrl)).ToList()));
    }
    
    /// <summary>
    /// Ignores both arguments and returns the first three products.
    /// </summary>
    public Task<List<ProductModel>> GetProductVariantsAsync(string genericVariantId, string sku, CancellationToken cancellationToken = default)
    {
        return Task.FromResult(GetProducts().Take(3).ToList());
    }
    
    /// <summary>
    /// Same list as the usual products, including the empty-user case.
    /// </summary>
    public Task<(List<ProductModel>, bool)> GetPersonalizedFlyersAsync(int pageSize, int pageIndex = 1, CancellationToken cancellationToken = default)
        => GetUsualProductsAsync(pageSize, pageIndex);

    public async Task<(List<ProductModel>, bool)> GetPreviouslyPurchasedProductsAsync(int pageSize, int pageIndex = 1,
        CancellationToken cancellationToken = default)
        => IsEmptyUser
            ? new(new List<ProductModel>(0), false)
            : await GetUsualProductsAsync(pageSize, pageIndex);
    
    public Task<List<SearchSuggestionModel>> GetPopularSearchesAsync(CancellationToken cancellationToken = default)
    {
        var result = JsonConvert.DeserializeObject<PopularProductsResponseApiModel>(_fakePopularProductsJson)!;
        
        return Task.FromResult(result.ToBusiness(_env.WebViewsBaseUrl));
    }

    #endregion Product

    #region Stores

    /// <summary>
    /// Returns the three canned stores, converted one by one.
    /// </summary>
    public virtual Task<List<StoreModel>> GetAllStoresAsync(CancellationToken cancellationToken = default)
    {
        var stores = JsonConvert.DeserializeObject<StoreApiModel[]>(GetStoresResponse)!;
        
        return Task.FromResult(stores.Select(store => store.ToBusiness()).ToList());
    }
    
    public virtual Task<List<StoreModel>> SearchStoresAsync(StoreSearchInputModel input, CancellationToken cancellationToken = default)
    {
        var stores = JsonConvert.DeserializeObject<StoreApiModel[]>(GetStoresResponse)!;

        // A postal code wins over a city. A non-empty postal code matches stores whose code starts
        // with it, ignoring case, so h2x matches H2X 1A1. Otherwise a non-empty city must be
        // contained in the store's city, and the province text must equal input.Province exactly.
        // With neither, no store matches.
        Func<StoreApiModel, bool> searchCondition = !string.IsNullOrEmpty(input.PostalCode)
        ? (StoreApiModel store) => store.PostalCode?.StartsWith(input.PostalCode, StringComparison.InvariantCultureIgnoreCase) ?? false
        : (!string.IsNullOrEmpty(input.City)
            ? (StoreApiModel store) => (store.City?.Contains(input.City, StringComparison.InvariantCultureIgnoreCase) ?? false)
                                    && store.Province.ToString() == input.Province
            : (StoreApiModel _) => false);
            
        return Task.FromResult(stores.Where(searchCondition)
                                     .Select(store => store.ToBusiness()).ToList());
    }
    
    /// <summary>
    /// Returns the two service descriptions, converted one by one.
    /// </summary>
    public virtual Task<List<StoreServiceDescriptionModel>> GetAllStoreServicesAsync(CancellationToken cancellationToken = default)
    {
        var storeServiceDescriptions = JsonConvert.DeserializeObject<StoreServiceDescriptionApiModel[]>(GetAllStoreServicesResponse)!;
        
        return Task.FromResult(storeServiceDescriptions.Select(store => store.ToBusiness()).ToList());
    }
    
    
    /// <summary>
    /// Protected and writable, unlike the other canned answers, so a derived class can replace it
    /// before GetAllStoreServiceCategoriesAsync reads it.
    /// </summary>
    protected string GetAllStoreServiceCategoriesResponse = """
        [
          { "categoryId": "HEALTH", "description": "Santé", "descriptionEn": "Health", "descriptionFr": "Santé" },
          { "categoryId": "FOOD", "description": "Alimentation", "descriptionEn": "Food", "descriptionFr": "Alimentation" }
        ]
        """;
    
    public virtual Task<List<StoreServiceCategoryDescriptionModel>> GetAllStoreServiceCategoriesAsync(CancellationToken cancellationToken = default)
    {
        var storeUpdateApiModels = JsonConvert.DeserializeObject<StoreServiceCategoryDescriptionApiModel[]>(GetAllStoreServiceCategoriesResponse)!;
        
        return Task.FromResult(storeUpdateApiModels.Select(store => store.ToBusiness()).ToList());
    }
    
    public virtual Task SetPreferredStoreAsync(long storeId) => Task.CompletedTask;
    
    /// <summary>
    /// Three special schedules, of which GetStoreSpecialSchedules returns a random subset.
    /// </summary>
    protected const string GetStoreSpecialSchedulesResponse = """
        [
          { "date": "2030-12-24T00:00:00", "hourFrom": "08:00", "hourTo": "17:00", "openDay": true, "special": true, "today": false },
          { "date": "2030-12-25T00:00:00", "hourFrom": "00:00", "hourTo": "00:00", "openDay": false, "special": true, "today": false },
          { "date": "2030-12-31T00:00:00", "hourFrom": "08:00", "hourTo": "18:00", "openDay": true, "special": true, "today": false }
        ]
        """;

    /// <summary>
    /// Ignores storeId and uses its own Random. It draws a count of 1 to 3, then that many indexes
    /// with repeats, and Distinct drops the repeats. For example, a count of 3 with draws 2, 0, 2
    /// gives the third and first entries, in that order.
    /// </summary>
    public virtual Task<List<StoreSpecialScheduleModel>> GetStoreSpecialSchedules(long storeId, CancellationToken cancellationToken = default)
    {
        var random = new Random();
        var schedules = JsonConvert.DeserializeObject<StoreSpecialScheduleApiModel[]>(GetStoreSpecialSchedulesResponse)!;
        
        var itemsQt = random.Next(1, schedules.Count() + 1); 
        
        List<int> randomIndexes = Enumerable.Range(0, itemsQt)
                                            .Select(_ => random.Next(0, schedules.Count()))
                                            .Distinct().ToList();
        
        var specialSchedules = randomIndexes.Select(x => schedules[x].ToBusiness()).ToList();
            
        return Task.FromResult(specialSchedules);
    }

    #endregion Stores

    #region Miscellaneous

    protected const string SearchProductsBySkuResponse = @"";
    
    /// <summary>
    /// Returns no pass data.
    /// </summary>
    public Task<byte[]> GetApplePass(CancellationToken cancellationToken = default)
    {
        return Task.FromResult(Array.Empty<byte>());
    }
    
    /// <summary>
    /// Returns no pass URL.
    /// </summary>
    public Task<string> GetGooglePassUrl(CancellationToken cancellationToken = default)
    {
        return Task.FromResult(string.Empty);
    }
    
    /// <summary>
    /// Three stores, two in QC and one in ON. Only the first has ecommerce set, and the last lists
    /// no services.
    /// </summary>
    protected const string GetStoresResponse = """
        [
          { "storeId": 6140, "bannerId": 1, "name": "Marché Exemple Centre-Ville", "civicAddress": "100", "street": "rue Principale", "city": "Montréal",
            "province": "QC", "postalCode": "H2X 1A1", "storePhone": "514 555-0100", "latitude": 45.5088, "longitude": -73.5617, "active": true,
            "ecommerce": true, "loyaltyProgram": 1, "valroliaStoreId": 413,
            "weeklySchedule": { "scheduleId": "S1", "mondayFrom": "08:00", "mondayTo": "22:00", "tuesdayFrom": "08:00", "tuesdayTo": "22:00",
              "wednesdayFrom": "08:00", "wednesdayTo": "22:00", "thursdayFrom": "08:00", "thursdayTo": "22:00", "fridayFrom": "08:00", "fridayTo": "22:00",
              "saturdayFrom": "08:00", "saturdayTo": "20:00", "sundayFrom": "09:00", "sundayTo": "20:00" },
            "storeServices": [ { "storeServiceOfferedId": 1, "storeId": 6140, "valroliaServiceId": "PHARMACY", "phone": "514 555-0101" },
                               { "storeServiceOfferedId": 2, "storeId": 6140, "valroliaServiceId": "BAKERY" } ] },
          { "storeId": 6141, "bannerId": 1, "name": "Marché Exemple Québec", "civicAddress": "250", "street": "boulevard Laurier", "city": "Québec",
            "province": "QC", "postalCode": "G1V 2L8", "storePhone": "418 555-0100", "latitude": 46.7784, "longitude": -71.2766, "active": true,
            "loyaltyProgram": 1, "valroliaStoreId": 414,
            "weeklySchedule": { "scheduleId": "S2", "mondayFrom": "07:00", "mondayTo": "23:00", "tuesdayFrom": "07:00", "tuesdayTo": "23:00",
              "wednesdayFrom": "07:00", "wednesdayTo": "23:00", "thursdayFrom": "07:00", "thursdayTo": "23:00", "fridayFrom": "07:00", "fridayTo": "23:00",
              "saturdayFrom": "07:00", "saturdayTo": "23:00", "sundayFrom": "07:00", "sundayTo": "23:00" },
            "storeServices": [ { "storeServiceOfferedId": 3, "storeId": 6141, "valroliaServiceId": "BAKERY" } ] },
          { "storeId": 390, "bannerId": 2, "name": "Marché Exemple Ottawa", "civicAddress": "75", "street": "rue Bank", "city": "Ottawa",
            "province": "ON", "postalCode": "K1P 5N2", "storePhone": "613 555-0100", "latitude": 45.4215, "longitude": -75.6972, "active": true,
            "loyaltyProgram": 4, "valroliaStoreId": 415,
            "weeklySchedule": { "scheduleId": "S3", "mondayFrom": "08:00", "mondayTo": "21:00", "tuesdayFrom": "08:00", "tuesdayTo": "21:00",
              "wednesdayFrom": "08:00", "wednesdayTo": "21:00", "thursdayFrom": "08:00", "thursdayTo": "21:00", "fridayFrom": "08:00", "fridayTo": "21:00",
              "saturdayFrom": "08:00", "saturdayTo": "21:00", "sundayFrom": "10:00", "sundayTo": "18:00" } }
        ]
        """;
    /// <summary>
    /// Descriptions link to stores through valroliaServiceId, the same ids listed in the stores'
    /// services.
    /// </summary>
    protected const string GetAllStoreServicesResponse = """
        [
          { "categoryId": "HEALTH", "description": "Pharmacie", "descriptionEn": "Pharmacy", "descriptionFr": "Pharmacie", "valroliaServiceId": "PHARMACY" },
          { "categoryId": "FOOD", "description": "Boulangerie", "descriptionEn": "Bakery", "descriptionFr": "Boulangerie", "valroliaServiceId": "BAKERY" }
        ]
        """;
    
    /// <summary>
    /// The pages live on the web views server of the current environment; ORDER_DETAIL,
    /// PRODUCT_DETAIL and PRODUCT_SEARCH keep the placeholders the web view service fills in.
    /// </summary>
    private static string _fakePagesJson => $$"""
        [
          { "page": "CART", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/cart", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/cart" },
          { "page": "CHECKOUT", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/checkout", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/checkout" },
          { "page": "FLYER", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/flyer", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/flyer" },
          { "page": "ORDER_DETAIL", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/orders/{orderId}", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/orders/{orderId}" },
          { "page": "PRODUCT_CATALOG", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/catalog", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/catalog" },
          { "page": "PRODUCT_DETAIL", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/products/{sku}", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/products/{sku}" },
          { "page": "PRODUCT_SEARCH", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/search/{keyword}", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/search/{keyword}" },
          { "page": "PAYMENT_METHODS", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/payment-methods", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/payment-methods" },
          { "page": "DELIVERY_ADDRESS", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/delivery-address", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/delivery-address" },
          { "page": "SERVICE_TIMESLOT", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/timeslots", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/timeslots" },
          { "page": "AIR_MILES_LOGIN", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/air-miles", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/air-miles" },
          { "page": "ACCOUNT_ADDRESS", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/address", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/address" },
          { "page": "CARD_REGISTRATION", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/card", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/card" },
          { "page": "MODIFY_ADDRESS", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/modify-address", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/modify-address" },
          { "page": "NEWSLETTERS_CONSENTS", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/newsletters", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/newsletters" },
          { "page": "NEWSLETTERS_CONSENTS_SUBSCRIPTION", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/newsletters/subscription", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/newsletters/subscription" },
          { "page": "SUBSTITUTION_PREFERENCES", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/substitutions", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/substitutions" },
          { "page": "UNLIMITED_DELIVERY_PASS", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/delivery-pass", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/delivery-pass" },
          { "page": "ACCOUNT_SETTINGS", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/settings", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/settings" },
          { "page": "CARD_CONSENT", "urlFr": "{{_env.WebViewsBaseUrl}}webview/fr/account/card-consent", "urlEn": "{{_env.WebViewsBaseUrl}}webview/en/account/card-consent" }
        ]
        """;
    /// <summary>
    /// Builds a placeholder image URL. The path holds width x height as one segment, then the seed
    /// modulo 100 or an empty segment, and the purpose becomes the text query parameter, dropped
    /// when null. For example, 600, 400 and seed 23 give the path 600x400/23.
    /// </summary>
    protected static Uri FakePictureUrl(string purpose, int width, int height, ushort? seed = null)
        => new Url("https://satyr.dev/")
            .AppendPathSegment($"{width}x{height}")
            .AppendPathSegment(seed.HasValue ? $"{seed.Value % 100}" : "")
            .SetQueryParam("text", purpose, NullValueHandling.Remove)
            .ToUri();
    
    /// <summary>
    /// Deserializes the page list, which embeds the current web views base URL, picks each page's
    /// URL for the locale and drops pages that GetKey can't map. Two entries that map to the same
    /// key would make ToDictionary throw ArgumentException.
    /// </summary>
    public Task<Dictionary<WebViewEnum, string>> GetPagesAsync(LanguageEnum locale, CancellationToken cancellationToken = default)
    {
        var result = JsonConvert.DeserializeObject<PageApiModel[]>(_fakePagesJson)!;
        
        return Task.FromResult(result
            .Select(x => (key: x.GetKey(), value: x.GetUrl(locale)))
            .Where(x => x.key != null)
            .ToDictionary(x => x.key!.Value, x => x.value));
    }
    #endregion Miscellaneous

    /// <summary>
    /// True on every instance, so callers can detect this gateway without a type check.
    /// </summary>
    public bool IsFakeApiGateway => true;
}
