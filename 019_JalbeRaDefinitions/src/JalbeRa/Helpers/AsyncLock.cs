/*
 * Async-friendly mutual exclusion over a SemaphoreSlim: LockAsync waits for a slot and returns a
 * handle whose disposal releases it, and the UseAsync overloads wrap a callback in that
 * acquire-release pattern.
 */
using System;
using System.Threading;
using System.Threading.Tasks;

namespace JalbeRa.Helpers
{
    public class AsyncLock
    {
        private readonly SemaphoreSlim _lock;

        /// <summary>
        /// An initialCount above 1 lets that many holders in at once.
        /// </summary>
        public AsyncLock(int initialCount = 1)
        {
            _lock = new SemaphoreSlim(initialCount);
        }

        /// <summary>
        /// Passing a semaphore lets several instances share the same slots.
        /// </summary>
        public AsyncLock(SemaphoreSlim @lock)
        {
            _lock = @lock;
        }

        public bool IsLocked => (_lock.CurrentCount == 0);

        public async Task<IDisposable> LockAsync(CancellationToken cancellationToken = default(CancellationToken))
        {
            await _lock.WaitAsync(cancellationToken);
            return new LockHandle(_lock);
        }

        /// <summary>
        /// These overloads take no cancellation token, so they wait until a slot frees.
        /// </summary>
        public async Task UseAsync(Action callback)
        {
            using (await LockAsync())
                callback();
        }

        public async Task<T> UseAsync<T>(Func<T> callback)
        {
            using (await LockAsync())
                return callback();
        }

        public async Task UseAsync(Func<Task> callback)
        {
            using (await LockAsync())
                await callback();
        }

        public async Task<T> UseAsync<T>(Func<Task<T>> callback)
        {
            using (await LockAsync())
                return await callback();
        }

        private class LockHandle : IDisposable
        {
            private SemaphoreSlim _lock;

            public LockHandle(SemaphoreSlim @lock)
            {
                _lock = @lock;
            }

            public void Dispose()
            {
                _lock?.Release();
                // Clearing the reference makes a second Dispose release nothing.
                _lock = null;
            }
        }
    }
}
