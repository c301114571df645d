/*
 * Runs a callback repeatedly with a fixed pause between calls until cancelled. Each Schedule call
 * cancels the previous run under _lock and starts a new loop with its own token source, linked to
 * the caller's token; CancelAsync and DisposeAsync cancel the current run.
 */
using System;
using System.Threading;
using System.Threading.Tasks;

namespace JalbeRa.Helpers;

public class Repeater : IAsyncDisposable
{
    readonly TimeSpan _interval;
    readonly Action _callback;

    CancellationTokenSource _cts;

    readonly AsyncLock _lock = new AsyncLock(1);

    public Repeater(TimeSpan interval, Action callback)
    {
        _interval = interval;
        _callback = callback;
    }

    public ValueTask DisposeAsync() => new ValueTask(CancelAsync());

    public async void ScheduleStartAfterDelay(CancellationToken cancellationToken = default)
    {
        var cts = await _lock.UseAsync(() =>
        {
            _cts?.Cancel();
            return _cts = CancellationTokenSource.CreateLinkedTokenSource(cancellationToken);
        });

        await Task.Delay(_interval);
        // Cancellation is checked only between delays, so a run stops after its current wait ends.
        while (!cts.IsCancellationRequested)
        {
            _callback();
            await Task.Delay(_interval);
        }
    }

    public async void ScheduleStartNow(CancellationToken cancellationToken = default)
    {
        var cts = await _lock.UseAsync(() =>
        {
            _cts?.Cancel();
            return _cts = CancellationTokenSource.CreateLinkedTokenSource(cancellationToken);
        });
        // Unlike the delayed start, the first callback runs at once, before any check of the
        // token.
        do
        {
            _callback();
            await Task.Delay(_interval);
        } while (!cts.IsCancellationRequested);
    }

    public async Task CancelAsync()
    {
        using var _ = await _lock.LockAsync();

        _cts?.Cancel();
        // Clearing the field leaves later Schedule calls with nothing to cancel.
        _cts = null;
    }
}
