/*
 * Checks that InvokeCancellable calls a multicast handler's delegates in order, stops after the
 * first one that sets WasHandled, and returns whether any did.
 */
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using Xunit;

namespace Food.Tests.JalbeRa;

public class HandlerExtensionsTests
{
    [Fact]
    public void InvokeCancellable_StopsAtTheFirstHandlerThatHandles()
    {
        var seen = new List<string>();
        Handler<CancellableEvent> handle = e => seen.Add("first");
        handle += e => { seen.Add("second"); e.WasHandled = true; };
        handle += e => seen.Add("third");

        var handled = handle.InvokeCancellable(new CancellableEvent());

        Assert.True(handled);
        Assert.Equal(new[] { "first", "second" }, seen);
    }

    [Fact]
    public void InvokeCancellable_WithNoHandlers_IsNotHandled()
    {
        Handler<CancellableEvent>? handle = null;
        // The null-forgiving operator only quiets the compiler; the extension is still called on a
        // null delegate and returns false.
        Assert.False(handle!.InvokeCancellable(new CancellableEvent()));
    }
}
