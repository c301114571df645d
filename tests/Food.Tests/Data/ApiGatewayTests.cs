/*
 * Runs the API gateway against a LocalApi server on loopback and checks five things: how error
 * answers become exceptions, how a 401 leads to one session refresh and a rerun, how session loads
 * are retried, how the cart-add and maintenance requests are shaped, and how the error simulation
 * answers requests before they leave the app. The constructor builds a new server and registers
 * the services through DataTestServices for each test. Each test sets _server.Answer before
 * calling the gateway, then asserts on the exception or on _server.Requests. Dispose clears the
 * simulation and closes the server.
 */
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.Cart;
using Food.Definitions.Enums;
using Food.Gateway.APIClient.Gateways;
using Food.Services.Events;
using Food.Tests.Resources;
using JalbeRa.Definitions.Exceptions;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Data;

/// <summary>
/// ApiGateway (010) against a local HTTP server: the server's error answers become the project's
/// exceptions, the session rules (refresh on 401, retried session loads), the calls the app was
/// missing (cart add, maintenance) and the debug page's HTTP error simulation.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class ApiGatewayTests : IDisposable
{
    /// <summary>
    /// A new server on its own free port for each test instance, so each test's gateway is built
    /// against a different address.
    /// </summary>
    private readonly LocalApi _server = new();
    /// <summary>
    /// Kept so tests can choose whether the refresh succeeds and can read how many times it was
    /// asked for.
    /// </summary>
    private readonly TestAuthentication _authentication;
    private readonly IApiGateway _api;

    /// <summary>
    /// Register has to run before IApiGateway is resolved, because it points the environment config
    /// at this server's URL.
    /// </summary>
    public ApiGatewayTests()
    {
        (_, _authentication) = DataTestServices.Register(_server.Url);
        _api = DependencyService.Get<IApiGateway>();
    }

    public void Dispose()
    {
        // Clears any error a test set through the simulation mode resolved from DependencyService,
        // so the key does not answer requests in later tests.
        DependencyService.Get<IHttpErrorSimulationMode>().Clear();
        _server.Dispose();
    }

    /// <summary>
    /// Card address passed to LinkLegacyCardAsync by the LinkLegacyCard case.
    /// </summary>
    private static readonly CardAddressModel Address = new("100 rue Principale", "", "H2X 1A1", "Montréal", ProvinceEnum.Quebec, "", "");

    /// <summary>
    /// Turns a theory's call name into one gateway call, so TheoryData can carry plain strings. An
    /// unknown name throws ArgumentOutOfRangeException, which the theory records as the exception
    /// and then fails on its type.
    /// </summary>
    private Task Call(string call) => call switch
    {
        "ValidateCard" => _api.ValidateCardAsync("6061711111", "H2X1A1"),
        "LinkLegacyCard" => _api.LinkLegacyCardAsync("6061711111", "H2X1A1", Address, false),
        "DeleteAccount" => _api.DeleteAccountAsync(),
        "SetPreferredStore" => _api.SetPreferredStoreAsync(6140),
        "AirMilesBalance" => _api.GetAirMilesBalanceAsync(),
        "UpdateCartEntry" => _api.UpdateCartEntryAsync(0, new CartEntryModel("00000001", 1, false, null, null)),
        "GetCart" => _api.GetCartAsync(),
        "GooglePass" => _api.GetGooglePassUrl(),
        "AuthenticatedSession" => _api.LoadAuthenticatedSessionIdAsync(),
        "Coupons" => _api.GetCouponsAsync(),
        "Version" => _api.GetLatestVersionAsync(),
        _ => throw new ArgumentOutOfRangeException(call)
    };

    /// <summary>
    /// Each row holds a call, a status, a body and the expected exception type. Error builds an
    /// {"errors":[...]} body, and the GooglePass row uses a "messages" shape instead. The same call
    /// can map differently by code: ValidateCard with 400 and WAPIECRD012 gives
    /// CardAlreadyLinkedToAnotherAccountException, while with UNKNOWN it falls through to
    /// BadRequestException.
    /// </summary>
    public static TheoryData<string, int, string, Type> ErrorAnswers => new()
    {
        // Codes each call maps itself.
        { "ValidateCard", 400, LocalApi.Error("WAPIECRD012"), typeof(CardAlreadyLinkedToAnotherAccountException) },
        { "LinkLegacyCard", 500, LocalApi.Error("WAPIECRD011"), typeof(AddressRequiredException) },
        { "DeleteAccount", 404, LocalApi.Error("WAPIEACC006"), typeof(UnableToDeleteAccountException) },
        { "SetPreferredStore", 403, LocalApi.Error("WAPIEACC004"), typeof(StoreLoyaltyDoesNotMatchAccountLoyaltyException) },
        { "AirMilesBalance", 401, LocalApi.Error("WAPIECRD018"), typeof(AirMilesAuthenticationRequiredException) },
        { "UpdateCartEntry", 404, "", typeof(MustCreateCartException) },
        { "GetCart", 400, LocalApi.Error("ANY"), typeof(CartException) },
        { "GooglePass", 400, """{"messages":[{"code":"WAPIEWAL002","text":"no member"}]}""", typeof(WalletMemberNotFoundException) },
        { "AuthenticatedSession", 400, LocalApi.Error("TermsAndConditionsNotAccepted", "https://terms.example/accept"), typeof(MustAcceptTermsAndConditionsException) },
        // What no call maps falls to the shared handler.
        { "ValidateCard", 400, LocalApi.Error("UNKNOWN"), typeof(BadRequestException) },
        { "Coupons", 500, LocalApi.Error("ANY"), typeof(ServerException) },
        { "Coupons", 404, "", typeof(UnhandledHttpErrorException) },
        { "Version", 401, "", typeof(UnauthorizedException) },
    };

    [Theory]
    [MemberData(nameof(ErrorAnswers))]
    public async Task ErrorAnswers_BecomeTheProjectsExceptions(string call, int status, string body, Type expected)
    {
        // The answer ignores method and path, so every request the call makes gets this status and
        // body.
        _server.Answer = (_, _) => (status, body);

        // Record.ExceptionAsync gives null when nothing throws, so a call that succeeds also fails
        // the IsType check.
        var exception = await Record.ExceptionAsync(() => Call(call));

        Assert.IsType(expected, exception);
    }

    [Fact]
    public async Task AnUnhandledError_IsAlsoRaisedToTheApp()
    {
        UnhandledHttpErrorException? raised = null;
        // The handler keeps whatever the events service raises. Assert.Same then requires it to be
        // the very instance that was thrown.
        DependencyService.Get<IEventsService>().OnUnhandledHttpError += ex => { raised = ex; return Task.CompletedTask; };
        _server.Answer = (_, _) => (404, "");

        var thrown = await Assert.ThrowsAsync<UnhandledHttpErrorException>(() => _api.GetCouponsAsync());

        Assert.Same(thrown, raised);
    }

    [Fact]
    public async Task ServerErrorsAndNoAnswer_AskTheUserForARetry()
    {
        _server.Answer = (_, _) => (503, "");
        // A 503 gives a ServerException that asks the user to retry.
        Assert.True((await Assert.ThrowsAsync<ServerException>(() => _api.GetCouponsAsync())).RequestRetry);

        // Pages are asked without a prompt.
        Assert.False((await Assert.ThrowsAsync<ServerException>(() => _api.GetPagesAsync(global::JalbeRa.Definitions.Enums.LanguageEnum.English))).RequestRetry);

        // Closing the listener leaves nothing answering at the address, so the next call fails as
        // NetworkUnavailableException instead of getting an HTTP status.
        _server.Dispose();
        Assert.True((await Assert.ThrowsAsync<NetworkUnavailableException>(() => _api.GetCouponsAsync())).RequestRetry);
    }

    [Theory]
    [InlineData(true, 200)]
    [InlineData(true, 401)]
    [InlineData(false, 200)]
    public async Task A401_RefreshesTheSessionOnceAndRunsTheCallAgain(bool refreshes, int secondStatus)
    {
        _authentication.Refreshes = refreshes;
        var answered = 0;
        // The first request gets a 401; every later one gets secondStatus with a valid coupons
        // body. (true, 200): the refresh succeeds and the rerun gets 200, so there is no exception
        // and 2 requests. (true, 401): the rerun gets 401 again, which gives
        // SessionExpiredException after 2 requests. (false, 200): the refresh fails, so there is
        // no rerun and only 1 request. In every case the refresh is asked for exactly once.
        _server.Answer = (_, _) => ++answered == 1
            ? (401, "")
            : (secondStatus, """{"nbrCoupons":1,"activeCoupons":[],"burnedCoupons":[]}""");

        var exception = await Record.ExceptionAsync(() => _api.GetCouponsAsync());

        Assert.Equal(1, _authentication.Refreshed);
        if (refreshes && secondStatus == 200)
        {
            Assert.Null(exception);
            Assert.Equal(2, _server.Requests.Count);
        }
        else
        {
            Assert.IsType<SessionExpiredException>(exception);
            Assert.Equal(refreshes ? 2 : 1, _server.Requests.Count);
        }
    }

    [Fact]
    public async Task SessionLoads_AreRetriedThreeTimesOnServerErrors()
    {
        _server.Answer = (_, _) => (500, LocalApi.Error("ANY"));

        await Assert.ThrowsAsync<ServerException>(() => _api.LoadAnonymousSessionIdAsync(6140));

        // Four requests to web-session: the first attempt plus three retries, after which the
        // ServerException reaches the caller.
        Assert.Equal(4, _server.Requests.Count(x => x.Path.EndsWith("web-session")));
    }

    [Fact]
    public async Task AddProductToCart_AnswersEachProductInRequestOrder()
    {
        // Two products are answered. The one with status SUCCESS maps to (3, 2, true); the one
        // with NO_STOCK maps to (-1, 0, false). They come back in the order they were sent.
        _server.Answer = (_, _) => (200, """
            {"totalProducts":5,"totalDifferentProducts":2,"products":[
              {"entryNumber":3,"sku":"00000001","qty":2,"status":"SUCCESS"},
              {"entryNumber":-1,"sku":"00000002","qty":0,"status":"NO_STOCK"}]}
            """);

        var (total, different, changed) = await _api.AddProductToCartAsync(
        [
            new CartEntryModel("00000001", 2, false, null, null),
            new CartEntryModel("00000002", 3, true, "FORMAT", "2L")
        ]);

        Assert.Equal((5, 2), (total, different));
        Assert.Equal([(3, 2, true), (-1, 0, false)], changed);
        var request = Assert.Single(_server.Requests);
        Assert.Equal(("POST", "/api/web/v1/en/carts/entries"), (request.Method, request.Path));
        // The options object appears only for the entry that has picking codes. The first entry's
        // null codes leave that key out entirely.
        Assert.Equal("""{"products":[{"sku":"00000001","qty":2,"substitution":false},{"sku":"00000002","qty":3,"substitution":true,"options":{"pickingConfigurationCode":"FORMAT","pickingOptionCode":"2L"}}]}""", request.Body);
    }

    [Theory]
    [InlineData(503, true)]
    [InlineData(404, false)]
    public async Task TheServerIsInMaintenance_OnlyWhileItsMaintenanceAddressAnswers503(int status, bool inMaintenance)
    {
        // Only /maintenance gets the tested status. 503 means in maintenance, and 404 means not.
        _server.Answer = (_, path) => path == "/maintenance" ? (status, "") : (404, "");

        Assert.Equal(inMaintenance, await _api.GetServerInMaintenance());
    }

    [Fact]
    public async Task Ads_OfTheRegisteredBrands_AreAskedForTheirProvince()
    {
        // The body is a list of two lists, so the result has 2 entries. The argument 2 ends the
        // announcements path.
        _server.Answer = (_, _) => (200, """[[{"title":"Ad"}],[]]""");

        var ads = await _api.GetAdsAsync(2);

        Assert.Equal("/api/mobile/v1/en/announcements/2", Assert.Single(_server.Requests).Path);
        Assert.Equal(2, ads.Count);
    }

    [Fact]
    public async Task SimulatedErrors_AnswerTheRequestsWhosePathHoldsTheirKey()
    {
        var simulation = DependencyService.Get<IHttpErrorSimulationMode>();
        // The key "coupons" is matched against request paths. GetCouponsAsync fails with a
        // ServerException carrying the given message and never reaches the server, so Requests
        // stays empty.
        simulation.SimulateErrorForMethod("coupons", 500, "Erreur GetCouponsAsync");

        var exception = await Assert.ThrowsAsync<ServerException>(() => _api.GetCouponsAsync());
        Assert.Contains("Erreur GetCouponsAsync", exception.Message);
        Assert.Empty(_server.Requests);

        _server.Answer = (_, _) => (200, """{"pagination":{"currentPage":1,"totalPages":1},"orders":[]}""");
        // The order history path does not hold the key, so this request reaches the server and is
        // recorded once.
        await _api.GetOrderHistoryAsync(10);
        Assert.Single(_server.Requests);
    }
}
