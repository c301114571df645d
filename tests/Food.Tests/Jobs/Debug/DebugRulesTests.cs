/*
 * Unit tests that check, without the app's UI, how DeepLinkCache turns app links into a route, how
 * SimulatedBuilder stacks Slow and Flaky layers over a gateway object, and how NetworkService
 * reacts when a retryable failure is declined. The Shelf fake counts its calls and answers 3 only
 * on the first call, so each test can tell from Calls how often the inner object was reached.
 */
using Food.Caches.Implementations;
using Food.Gateway.APIClient.Gateways.Simulated;
using Food.Tests.Resources;
using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Services;
using JalbeRa.Definitions.Services.Implementations;
using JalbeRa.Services.Implementations;
using Microsoft.Maui.Controls;
using Xunit;
using Given = Food.Tests.Application.App;

namespace Food.Tests.Jobs.Debug;

/// <summary>
/// The rules app links and the simulated gateway rest on: which app links the deep-link cache keeps (and as what
/// route), and the simulated gateway's layers as SimulationPage stacks them, a flaky failure offered to the user as a
/// retry.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class DebugRulesTests
{
    /// <summary>
    /// The smallest gateway contract the layers can wrap: one async method is enough to see calls
    /// pass through or fail.
    /// </summary>
    public interface IShelf
    {
        Task<int> CountAsync();
    }

    private sealed class Shelf : IShelf
    {
        /// <summary>
        /// Counts every call to CountAsync, including the failing ones, so a test can show that the
        /// inner object was never reached.
        /// </summary>
        public int Calls;
        /// <summary>
        /// The first call returns 3 and every later call throws, so one test sees both a
        /// passed-through result and the inner object's own fault.
        /// </summary>
        public Task<int> CountAsync() => ++Calls > 1 ? throw new InvalidOperationException("empty") : Task.FromResult(3);
    }

    [Fact]
    public void AppLinks_OfTheBrandsDomain_KeepTheirPathAsTheRoute_OthersLeaveTheLastOne()
    {
        Given.Start();
        var cache = new DeepLinkCache();

        // The host's letter case differs from the one two calls below, and both are taken as the
        // same domain; the route is the path without its leading slash.
        cache.SetCurrentAppLink(new Uri("https://www.BranoZo.example/en/aisles/dairy-eggs"));
        Assert.Equal("en/aisles/dairy-eggs", cache.CurrentAppLink);

        // A link to another domain, and then a domain link whose path is empty, both leave the
        // earlier route in place.
        cache.SetCurrentAppLink(new Uri("https://elsewhere.example/en/home"));
        cache.SetCurrentAppLink(new Uri("https://www.branozo.example/"));
        Assert.Equal("en/aisles/dairy-eggs", cache.CurrentAppLink);

        // Null clears the route outright.
        cache.SetCurrentAppLink(null);
        Assert.Null(cache.CurrentAppLink);
    }

    [Fact]
    public async Task SlowThenFlaky_WrapTheGateway_CallsPassThrough_AndTheInnerFaultIsItsOwn()
    {
        var shelf = new Shelf();
        // Slow(10) goes on first and Flaky(100) wraps it; the assertions below show that both
        // calls still reach the shelf.
        IShelf gateway = SimulatedBuilder.Of<IShelf, Shelf>(shelf).Slow(10).Flaky(100).Impl;

        Assert.True(gateway.HasLayer<IShelf, Slow<IShelf>>());
        Assert.True(gateway.HasLayer<IShelf, Flaky<IShelf>>());
        // Unwrap lists the layers from the outside in, so its last element is this very Shelf
        // instance.
        Assert.Same(shelf, gateway.Unwrap().Last());
        Assert.Equal(3, await gateway.CountAsync());
        // The second call throws Shelf's own exception, not one made by the Flaky layer.
        Assert.Equal("empty", (await Assert.ThrowsAsync<InvalidOperationException>(() => gateway.CountAsync())).Message);
    }

    [Fact]
    public async Task AFlakyFailure_IsOfferedAsARetry_AndARefusalEndsTheCall()
    {
        var shelf = new Shelf();
        // With successRate 0 each call fails in the layer before it reaches the shelf, which the
        // zero Calls count below confirms.
        var gateway = Flaky<IShelf>.Of(shelf, successRate: 0);
        var events = new JalbeRaEventsService();
        // NetworkService finds the events service through DependencyService, so it has to be
        // registered there before the call.
        DependencyService.RegisterSingleton<IJalbeRaEventsService>(events);
        var offered = new List<RetryableException>();
        events.OnNetworkError += e =>
        {
            offered.Add(e.Value);
            ((IRetryableEvent)e).Decline();
            return Task.CompletedTask;
        };

        await Assert.ThrowsAsync<TaskCanceledException>(() => new NetworkService().RetryIfNeededAsync(() => gateway.CountAsync(), default, 3));

        // Only one error is offered even though up to 3 attempts were allowed, and it is a
        // NetworkUnavailableException that asks for a retry.
        Assert.True(Assert.IsType<NetworkUnavailableException>(Assert.Single(offered)).RequestRetry);
        Assert.Equal(0, shelf.Calls);
    }
}
