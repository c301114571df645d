/*
 * Counts outstanding Lock handles with atomic increments; IsLocked is true while any handle is
 * undisposed. Lock never waits, so two nested Lock calls give a count of 2, and disposing one
 * leaves it locked.
 */
using System;
using System.Threading;

namespace JalbeRa.Helpers;

[Obsolete]
public class RecursiveSemaphore
{
    class RecursiveLockDisposable : IDisposable
    {
        readonly RecursiveSemaphore _target;

        public RecursiveLockDisposable(RecursiveSemaphore target)
        {
            _target = target;
            Interlocked.Increment(ref _target._counter);
        }

        public void Dispose()
        {
            Interlocked.Decrement(ref _target._counter);
        }
    }

    int _counter = 0;

    public IDisposable Lock() => new RecursiveLockDisposable(this);
    public bool IsLocked => _counter > 0;
}
