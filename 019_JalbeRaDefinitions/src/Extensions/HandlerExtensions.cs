/*
 * Raises multicast handler delegates: either one subscriber at a time in subscription order, or
 * all at once. Cancellable variants stop at the first subscriber after which the event reports
 * WasHandled. Retryable variants decline an event no subscriber handled and then run a fallback. A
 * null delegate means no subscribers, so nothing runs.
 */
using JalbeRa.Definitions.Services;

namespace JalbeRa.Definitions.Extensions;

public static class HandlerExtensions
{
    /// <summary>
    /// Awaits each subscriber before starting the next, so they never overlap; an exception from
    /// one skips all later subscribers.
    /// </summary>
    public static async Task InvokeAsync(this AsyncHandler handle)
    {
        // A null handle gives null here, and the check below then skips the loop, so raising an
        // event with no subscribers does nothing.
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            foreach (AsyncHandler handler in handlers)
            {
                await handler().ConfigureAwait(false);
            }
        }
    }

    public static async Task InvokeAsync<T>(this AsyncHandler<T> handle, T @event)
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            foreach (var handler in handlers.Cast<AsyncHandler<T>>())
            {
                await handler(@event).ConfigureAwait(false);
            }
        }
    }

    /// <summary>
    /// Starts every subscriber before awaiting any; WhenAll completes only when all tasks finish,
    /// and awaiting it rethrows if any task faulted.
    /// </summary>
    public static async Task InvokeParallelAsync(this AsyncHandler handle)
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            await Task.WhenAll(handlers.Select(x => ((AsyncHandler)x)())).ConfigureAwait(false);
        }
    }

    public static async Task InvokeParallelAsync<TEvent>(this AsyncHandler<TEvent> handle, TEvent @event)
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            await Task.WhenAll(handlers.Select(x => ((AsyncHandler<TEvent>)x)(@event))).ConfigureAwait(false);
        }
    }

    /// <summary>
    /// Runs subscribers in order and returns true at the first one after which WasHandled is true.
    /// Example: with three subscribers where the second sets it, the third never runs. Returns
    /// false when no subscriber handled the event or there are none. WasHandled is read only after
    /// a call, so the first subscriber runs even if it was already true.
    /// </summary>
    public static bool InvokeCancellable<TEvent>(this Handler<TEvent> handle, TEvent @event) where TEvent : ICancellableEvent
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            foreach (var handler in handlers.Cast<Handler<TEvent>>())
            {
                handler(@event);

                if (@event.WasHandled)
                {
                    return true;
                }
            }
        }

        return false;
    }

    /// <summary>
    /// Same as the method above for events carrying a T; because T appears in no parameter, callers
    /// must name both type arguments.
    /// </summary>
    public static bool InvokeCancellable<TEvent, T>(this Handler<TEvent> handle, TEvent @event) where TEvent : ICancellableEvent<T>
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            foreach (var handler in handlers.Cast<Handler<TEvent>>())
            {
                handler(@event);

                if (@event.WasHandled)
                {
                    return true;
                }
            }
        }

        return false;
    }

    /// <summary>
    /// Each task is awaited before WasHandled is read, so a subscriber that sets it after its own
    /// await still stops the chain.
    /// </summary>
    public static async Task<bool> InvokeCancellableAsync<TEvent>(this AsyncHandler<TEvent> handle, TEvent @event) where TEvent : ICancellableEvent
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            foreach (var handler in handlers.Cast<AsyncHandler<TEvent>>())
            {
                await handler(@event).ConfigureAwait(false);

                if (@event.WasHandled)
                {
                    return true;
                }
            }
        }

        return false;
    }

    public static async Task<bool> InvokeCancellableAsync<TEvent, T>(this AsyncHandler<TEvent> handle, TEvent @event) where TEvent : ICancellableEvent<T>
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            foreach (var handler in handlers.Cast<AsyncHandler<TEvent>>())
            {
                await handler(@event).ConfigureAwait(false);

                if (@event.WasHandled)
                {
                    return true;
                }
            }
        }

        return false;
    }

    /// <summary>
    /// When no subscriber handles the event, including when there are none, the event is declined
    /// before onUnhandled runs. A handled event skips both steps.
    /// </summary>
    public static void InvokeRetryable<TEvent, TRetryable>(this Handler<TEvent> handle, TRetryable @event, Handler? onUnhandled = null)
        where TEvent : ICancellableEvent
        where TRetryable : RetryableEvent, TEvent
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            foreach (var handler in handlers.Cast<Handler<TRetryable>>())
            {
                handler(@event);

                if (@event.WasHandled)
                {
                    break;
                }
            }
        }

        if (!@event.WasHandled)
        {
            @event.Decline();
            onUnhandled?.Invoke();
        }
    }

    /// <summary>
    /// onUnhandled receives the event's Value, read after Decline has run.
    /// </summary>
    public static void InvokeRetryable<TEvent, TRetryable, T>(this Handler<TEvent> handle, TRetryable @event, Handler<T>? onUnhandled = null)
        where TEvent : ICancellableEvent<T>
        where TRetryable : RetryableEvent, TEvent
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            foreach (var handler in handlers.Cast<Handler<TRetryable>>())
            {
                handler(@event);

                if (@event.WasHandled)
                {
                    break;
                }
            }
        }

        if (!@event.WasHandled)
        {
            @event.Decline();
            onUnhandled?.Invoke(@event.Value);
        }
    }

    /// <summary>
    /// The fallback goes through InvokeAsync, so a null onUnhandled is skipped and a multicast one
    /// runs its subscribers one after another.
    /// </summary>
    public static async Task InvokeRetryableAsync<TEvent, TRetryable>(this AsyncHandler<TEvent> handle, TRetryable @event, AsyncHandler? onUnhandled = null)
        where TEvent : ICancellableEvent
        where TRetryable : RetryableEvent, TEvent
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            foreach (var handler in handlers.Cast<AsyncHandler<TEvent>>())
            {
                await handler(@event).ConfigureAwait(false);

                if (@event.WasHandled)
                {
                    break;
                }
            }
        }

        if (!@event.WasHandled)
        {
            @event.Decline();
            await InvokeAsync(onUnhandled).ConfigureAwait(false);
        }
    }

    /// <summary>
    /// Value variant: a declined event's Value is passed to each onUnhandled subscriber in turn.
    /// </summary>
    public static async Task InvokeRetryableAsync<TEvent, TRetryable, T>(this AsyncHandler<TEvent> handle, TRetryable @event, AsyncHandler<T>? onUnhandled = null)
        where TEvent : ICancellableEvent<T>
        where TRetryable : RetryableEvent, TEvent
    {
        var handlers = handle?.GetInvocationList();

        if (handlers?.Any() == true)
        {
            foreach (var handler in handlers.Cast<AsyncHandler<TEvent>>())
            {
                await handler(@event).ConfigureAwait(false);

                if (@event.WasHandled)
                {
                    break;
                }
            }
        }

        if (!@event.WasHandled)
        {
            @event.Decline();
            await InvokeAsync(onUnhandled, @event.Value).ConfigureAwait(false);
        }
    }
}
