/*
 * Runs an async operation and retries it after network failures until it succeeds, the token is
 * cancelled or the attempt budget runs out. A RetryableException asking for a retry goes to the
 * events service, whose callback decides between waiting and retrying, cancelling or rethrowing. A
 * NetworkUnavailableException is published and followed by a fixed wait. Leaving the loop ends in
 * TaskCanceledException, not in the last error.
 */
using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Services;
using System;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;

namespace JalbeRa.Services.Implementations
{
    public class NetworkService : INetworkService
    {
        static IJalbeRaEventsService _eventsService => Microsoft.Maui.Controls.DependencyService.Get<IJalbeRaEventsService>();

        /// <summary>
        /// The same wait is used after an approved retry and after a network-unavailable failure.
        /// </summary>
        protected static readonly TimeSpan DelayMs = TimeSpan.FromSeconds(5);

        public Task RetryIfNeededAsync(Func<Task> action, CancellationToken cancellationToken, uint? maxAttempts = null)
        {
            // Adapts the void form to the generic loop with a dummy true result.
            return RetryIfNeededAsync(async () =>
            {
                await action();
                return true;
            }, cancellationToken, maxAttempts);
        }

        public async Task<T> RetryIfNeededAsync<T>(Func<Task<T>> function, CancellationToken cancellationToken, uint? maxAttempts = null)
        {
            var attempts = 1U;
            // The comparison runs before the increment. With maxAttempts 3 the checks are 3>1 and
            // 3>2, so the body runs twice; 1 or 0 means it never runs. Null means no limit.
            while (!cancellationToken.IsCancellationRequested && (maxAttempts == null || maxAttempts > attempts++))
            {
                // Other exceptions, and a RetryableException whose RequestRetry is false,
                // propagate unchanged.
                try
                {
                    return await function.Invoke();
                }
                catch (RetryableException ex) when (ex.RequestRetry)
                {
                    bool? result = null;
                    // The delay starts before the event is published, so time spent deciding
                    // counts toward the wait; cancelling the token makes awaiting it throw.
                    var delay = Task.Delay(DelayMs, cancellationToken);
                    await _eventsService.NetworkUnavailableAsync(new RetryableEvent<RetryableException>(ex,
                        decision => result = decision,
                        cancellationToken));
                    // result is still null when the callback was not invoked by the time
                    // publishing completed, and then the original exception is thrown.
                    switch (result)
                    {
                        case false:
                            throw new TaskCanceledException(nameof(RetryIfNeededAsync));
                        case true:
                            await delay;
                            break;
                        case null:
                            throw ex;
                    }
                }
                catch (NetworkUnavailableException ex)
                {
                    _eventsService.NetworkUnavailable(ex);
                    // It takes from 4.5 to 9 seconds to generate crash report, so let's make sure we don't reach appcenter hard limits
                    await Task.Delay(DelayMs, cancellationToken);
                }
            }
            // Reached on cancellation or when the attempts are used up.
            throw new TaskCanceledException(nameof(RetryIfNeededAsync));
        }
    }
}
