/*
 * Debounces work: each schedule request restarts a fixed delay, and callbacks of superseded
 * requests are skipped. The shared _timeout field records the latest delay task, and each
 * continuation compares its own task against it to tell whether it was replaced. The async lock
 * serializes scheduling and callback execution.
 */
using JalbeRa.Helpers;
using System;
using System.Threading;
using System.Threading.Tasks;

namespace JalbeRa.Definitions.Helpers
{
    public class Throttler
    {
        private Task _timeout;
        private readonly TimeSpan _delay;
        private readonly AsyncLock _lock = new AsyncLock();

        public Throttler(TimeSpan delay)
        {
            _delay = delay;
        }

        public async void ScheduleOrReplace(Action callback, CancellationToken cancellationToken = default)
        {
            try
            {
            using (await _lock.LockAsync(cancellationToken))
            {
                // E.g. with a 300 ms delay, calls at 0 and 100 ms run only the second callback,
                // near 400 ms.
                var timeout = _timeout = Task.Delay(_delay, cancellationToken);
                timeout.ContinueWith(async _ =>
                {
                    // If Task was not cancelled/replaced -> execute callback
                    if (timeout == _timeout)
                        using (await _lock.LockAsync(cancellationToken))
                            callback();
                });
            }
            }
            catch (OperationCanceledException)
            {
            }
        }

        public async Task ScheduleOrReplaceAsync(Func<Task> callback, CancellationToken cancellationToken = default)
        {
            using (await _lock.LockAsync(cancellationToken))
            {
                var timeout = _timeout = Task.Delay(_delay, cancellationToken);
                timeout.ContinueWith(async _ =>
                {
                    // If Task was not cancelled/replaced -> execute callback
                    if (timeout == _timeout)
                        using (await _lock.LockAsync(cancellationToken))
                            await callback();
                });
            }
        }

        /// <summary>
        /// Clearing _timeout makes any pending continuation's comparison fail, so its callback is
        /// skipped.
        /// </summary>
        public void Cancel()
        {
            _timeout = null;
        }
    }
}
