/*
 * Exercises an async lock that hands out disposable handles. Disposing a handle frees its slot,
 * and a waiter completes only after a release. A cancelled wait throws without taking a slot.
 * UseAsync frees the slot even when its callback throws. IsLocked is true only when every slot is
 * taken.
 */
using JalbeRa.Helpers;
using Xunit;

namespace Food.Tests.JalbeRa;

public class AsyncLockTests
{
    [Fact]
    public async Task ASecondHolderWaitsUntilTheFirstReleases_AndADoubleDisposeReleasesOnce()
    {
        var asyncLock = new AsyncLock();
        var first = await asyncLock.LockAsync();
        Assert.True(asyncLock.IsLocked);

        var second = asyncLock.LockAsync();
        await Task.Delay(50);
        Assert.False(second.IsCompleted);

        first.Dispose();
        // A second Dispose of the same handle must not free another slot; if it did, the third
        // wait below would complete at once.
        first.Dispose();
        var secondHandle = await second.WaitAsync(TimeSpan.FromSeconds(5));
        Assert.True(asyncLock.IsLocked);

        var third = asyncLock.LockAsync();
        await Task.Delay(50);
        Assert.False(third.IsCompleted);
        secondHandle.Dispose();
        (await third.WaitAsync(TimeSpan.FromSeconds(5))).Dispose();
        Assert.False(asyncLock.IsLocked);
    }

    [Fact]
    public async Task ACancelledWaitTakesNothing_AndAFailingCallbackStillReleases()
    {
        var asyncLock = new AsyncLock();
        using (await asyncLock.LockAsync())
        {
            using var cancellation = new CancellationTokenSource(50);
            // The token cancels after 50 ms while the first holder still has the lock, so the wait
            // throws. IsLocked being false after the block shows that the wait took no slot.
            await Assert.ThrowsAnyAsync<OperationCanceledException>(() => asyncLock.LockAsync(cancellation.Token));
        }
        Assert.False(asyncLock.IsLocked);

        await Assert.ThrowsAsync<InvalidOperationException>(() => asyncLock.UseAsync(() => throw new InvalidOperationException()));
        Assert.False(asyncLock.IsLocked);
        Assert.Equal(3, await asyncLock.UseAsync(() => Task.FromResult(3)));
    }

    [Fact]
    public async Task ALockOfTwoSlotsIsLockedOnlyWhenBothAreTaken()
    {
        var asyncLock = new AsyncLock(2);
        using var first = await asyncLock.LockAsync();
        Assert.False(asyncLock.IsLocked);
        using var second = await asyncLock.LockAsync();
        Assert.True(asyncLock.IsLocked);
    }
}
