/*
 * Turns a callback into an IDisposable or IAsyncDisposable, so cleanup code can be handed to a
 * using statement.
 */
using System;
using System.Threading.Tasks;

namespace JalbeRa.Helpers;

public class CustomDisposable : IDisposable
{
    readonly Action _disposeCallback;

    public CustomDisposable(Action disposeCallback)
    {
        // A null callback becomes a no-op; each Dispose call runs the callback again.
        _disposeCallback = disposeCallback ?? new Action(() => { });
    }

    public void Dispose()
    {
        _disposeCallback();
    }
}

public class CustomAsyncDisposable : IAsyncDisposable
{
    readonly Func<Task> _disposeCallback;

    public CustomAsyncDisposable(Func<Task> disposeCallback)
    {
        _disposeCallback = disposeCallback ?? new Func<Task>(() => Task.CompletedTask);
    }

    public CustomAsyncDisposable(Func<ValueTask> disposeCallback)
    {
        // Adapts the ValueTask callback to the Func<Task> field by awaiting it inside an async
        // lambda.
        _disposeCallback = async () =>
        {
            await disposeCallback.Invoke();
        };
    }

    public async ValueTask DisposeAsync()
    {
        await _disposeCallback();
    }
}
