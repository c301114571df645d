/*
 * Checks that a retryable event keeps only its first decision. Later Retry or Decline calls are
 * ignored, even one made from inside the decision callback. Cancelling the token declines the
 * event and marks it handled.
 */
using JalbeRa.Definitions.Services;
using Xunit;

namespace Food.Tests.JalbeRa;

public class RetryableEventTests
{
    [Fact]
    public void OnlyTheFirstDecisionCounts_EvenOneMadeFromTheCallback()
    {
        var decisions = new List<bool>();
        RetryableEvent? retryable = null;
        // The callback declines on its first call, so a second entry in decisions would show that
        // a nested decision got through.
        retryable = new RetryableEvent(decision => { decisions.Add(decision); if (decisions.Count == 1) retryable!.Decline(); }, CancellationToken.None);

        retryable.Retry();
        retryable.Decline();

        Assert.Equal(new[] { true }, decisions);
        Assert.True(retryable.Decision);
    }

    [Fact]
    public void ACancelledTokenDeclines()
    {
        using var cancellation = new CancellationTokenSource();
        bool? decided = null;
        var retryable = new RetryableEvent(decision => decided = decision, cancellation.Token);

        cancellation.Cancel();

        Assert.False(decided);
        Assert.True(retryable.WasHandled);
    }
}
