/*
 * Declares a contract for running an asynchronous action or function with retries. Implementers
 * supply only the two core members, which take a cancellation token and a nullable attempt cap.
 * Every other overload is a default interface method that forwards to them, passing an
 * uncancellable default token when none is given and 3 when no cap is given.
 */
using System;
using System.Threading.Tasks;

namespace JalbeRa.Services;
public interface INetworkService
{
    Task RetryIfNeededAsync(Func<Task> action, CancellationToken cancellationToken, uint? maxAttempts);
    Task<T> RetryIfNeededAsync<T>(Func<Task<T>> function, CancellationToken cancellationToken, uint? maxAttempts);

    // Overload methods rather than use default args for modernity.

    Task RetryIfNeededAsync(Func<Task> action, CancellationToken cancellationToken) => RetryIfNeededAsync(action, cancellationToken, 3);
    Task RetryIfNeededAsync(Func<Task> action, uint maxAttempts) => RetryIfNeededAsync(action, cancellationToken: default, maxAttempts);
    Task<T> RetryIfNeededAsync<T>(Func<Task<T>> action, CancellationToken cancellationToken) => RetryIfNeededAsync(action, cancellationToken, 3);
    Task<T> RetryIfNeededAsync<T>(Func<Task<T>> action, uint maxAttempts) => RetryIfNeededAsync(action, cancellationToken: default, maxAttempts);
    Task RetryIfNeededAsync(Func<Task> action) => RetryIfNeededAsync(action, cancellationToken: default, 3);
    Task<T> RetryIfNeededAsync<T>(Func<Task<T>> action) => RetryIfNeededAsync(action, cancellationToken: default, 3);
}
