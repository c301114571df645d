/*
 * Central hub that raises application-wide events: sign-in and sign-out, cache invalidation,
 * session expiry, network failures, language and palette changes, lifecycle, rotation, biometry
 * settings and unhandled HTTP errors. Each public method raises its matching event, awaiting async
 * handlers where the event type allows. Session expiry and network errors first go to a
 * cancellable event, and a separate unhandled event is raised when that invocation reports false.
 * Plain events use null-conditional invocation, so raising them with no subscribers does nothing.
 */
using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Extensions;
using System.Globalization;
using System.Threading.Tasks;

namespace JalbeRa.Definitions.Services.Implementations
{
    public class JalbeRaEventsService : IJalbeRaEventsService
    {
        public event AsyncHandler OnUserSignedIn;
        public event AsyncHandler OnUserSignedOut;
        public event AsyncHandler OnCacheDataInvalidated;

        public event Handler<CancellableEvent<SessionExpiredException>> OnSessionExpired;
        public event Handler<SessionExpiredException> OnSessionExpiredUnhandled;

        public event AsyncHandler<ICancellableEvent<RetryableException>> OnNetworkError;
        public event AsyncHandler<RetryableException> OnNetworkErrorUnhandled;

        public event AsyncHandler<ICancellableEvent<NetworkUnavailableException>> OnNetworkUnavailable;
        public event Handler<NetworkUnavailableException> OnNetworkUnavailableUnhandled;

        public event Handler<CultureInfo> OnLanguageChanged;
        public event Handler OnPaletteChanged;

        public event Handler OnSleep;
        public event Handler OnResume;
        public event Handler<Enums.DeviceRotation> OnRotated;

        public event Handler OnBiometrySettingsChanged;
        public event AsyncHandler<UnhandledHttpErrorException> OnUnhandledHttpError;

        /// <summary>
        /// Cache invalidation is awaited first, so sign-in handlers run after cache handlers
        /// finish.
        /// </summary>
        public async Task UserSignedInAsync()
        {
            await CacheDataInvalidated();
            await OnUserSignedIn.InvokeAsync();
        }

        /// <summary>
        /// Same ordering as sign-in: cache handlers complete before sign-out handlers run.
        /// </summary>
        public async Task UserSignedOutAsync()
        {
            await CacheDataInvalidated();
            await OnUserSignedOut.InvokeAsync();
        }

        public async Task CacheDataInvalidated()
        {
            await OnCacheDataInvalidated.InvokeAsync();
        }

        public void SessionExpired(SessionExpiredException ex)
        {
            // ex becomes a CancellableEvent through its implicit conversion.
            if (!OnSessionExpired.InvokeCancellable<CancellableEvent<SessionExpiredException>>(ex))
                OnSessionExpiredUnhandled(ex);
        }

        /// <summary>
        /// Wait blocks the caller until handlers finish, and no unhandled event is raised
        /// afterwards.
        /// </summary>
        public void NetworkUnavailable(NetworkUnavailableException ex) => OnNetworkUnavailable.InvokeCancellableAsync(new CancellableEvent<NetworkUnavailableException>(ex)).Wait();

        public Task NetworkUnavailableAsync(RetryableEvent<NetworkUnavailableException> @event) => OnNetworkUnavailable.InvokeRetryableAsync(@event) ?? Task.CompletedTask;

        /// <summary>
        /// Being async void, callers cannot await this or observe its exceptions.
        /// </summary>
        public async void NetworkUnavailable(RetryableException ex)
        {
            if (!await OnNetworkError.InvokeCancellableAsync(new CancellableEvent<RetryableException>(ex)))
                await OnNetworkErrorUnhandled(ex);
        }

        /// <summary>
        /// With no subscribers the null-conditional yields a completed task.
        /// </summary>
        public Task NetworkUnavailableAsync(RetryableEvent<RetryableException> @event) => OnNetworkError?.InvokeRetryableAsync(@event) ?? Task.CompletedTask;

        public void LanguageChanged(CultureInfo language)
        {
            OnLanguageChanged?.Invoke(language);
        }

        public void PaletteChanged()
        {
            OnPaletteChanged?.Invoke();
        }

        public void Sleep()
        {
            OnSleep?.Invoke();
        }

        public void Resume()
        {
            OnResume?.Invoke();
        }

        public void Rotated(Enums.DeviceRotation value)
        {
            OnRotated?.Invoke(value);
        }

        public void BiometrySettingsChanged()
        {
            OnBiometrySettingsChanged?.Invoke();
        }

        public async Task UnhandledHttpError(UnhandledHttpErrorException ex)
        {
            await (OnUnhandledHttpError?.InvokeAsync(ex) ?? Task.CompletedTask);
        }
    }
}
