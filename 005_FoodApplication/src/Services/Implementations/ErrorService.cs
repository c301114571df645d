/*
 * Turns network-error notifications from the events service into throttled
 * GenericNetworkErrorRaised events, and turns connectivity changes into NetworkConnectivityLost
 * and NetworkConnectivityRetreived events. The constructor records the starting connectivity and
 * subscribes to the events and connectivity services. OnNetworkError and OnConnectivityChanged
 * both await _lock before reading or changing the shared connectivity flag and error timestamp. On
 * sleep the class unsubscribes from connectivity changes. On resume it subscribes again and
 * re-checks current access, so a change that happened during sleep still raises the matching
 * event.
 */
using System;
using System.Threading.Tasks;
using Food.Application.Services;
using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using JalbeRa.Services;

#nullable enable

namespace Food.Application.Services.Implementations
{
    /// <exclude />
    public class ErrorService : IErrorService
    {
        /// <summary>
        /// These are expression-bodied properties, so each access resolves the service again from
        /// the MAUI DependencyService rather than keeping a stored reference.
        /// </summary>
        protected static IJalbeRaEventsService _eventsService => Microsoft.Maui.Controls.DependencyService.Get<IJalbeRaEventsService>();
        protected static IXamarijalbeRaConnectivityService _connectivityService => Microsoft.Maui.Controls.DependencyService.Get<IXamarijalbeRaConnectivityService>();
        protected static IExceptionHandlingService _exceptionService => Microsoft.Maui.Controls.DependencyService.Get<IExceptionHandlingService>();
        /// <summary>
        /// Amount of time in seconds after previous invocation 
        /// must have passed in order to handle a new one
        /// </summary>
        public const int ErrorThrottleTimeInSeconds = 5;
        private AsyncLock _lock = new(1);
        private bool _registered;
        /// <summary>
        /// Last known connectivity state. Events fire only when a new access value flips this flag,
        /// so repeated reports of the same state raise nothing.
        /// </summary>
        private bool _hasInternetConnection;
        /// <summary>
        /// Time the last error was forwarded to subscribers. It stays null until the first one,
        /// which means no throttling applies.
        /// </summary>
        private DateTime? _lastErrorTimeStamp;
        public event AsyncHandler<ICancellableEvent<RetryableException>>? GenericNetworkErrorRaised;
        public event Handler? NetworkConnectivityLost;
        public event Handler? NetworkConnectivityRetreived;
        public ErrorService()
        {
            // Any access level other than Internet counts as offline here.
            _hasInternetConnection = _connectivityService.NetworkAccess == Microsoft.Maui.Networking.NetworkAccess.Internet;
            _eventsService.OnNetworkError += OnNetworkError;
            _eventsService.OnSleep += EventsOnSleep;
            _eventsService.OnResume += EventsOnResume;
            _connectivityService.ConnectivityChanged += ConnectivityServiceOnConnectivityChanged;
            _registered = true;
        }
        private void ConnectivityServiceOnConnectivityChanged(object? sender, Microsoft.Maui.Networking.ConnectivityChangedEventArgs access)
        {
            OnConnectivityChanged(access.NetworkAccess);
        }
        /// <summary>
        /// This is async void because it runs from event handlers. The state check and event
        /// raising are wrapped in _exceptionService.Handle.
        /// </summary>
        protected async void OnConnectivityChanged(Microsoft.Maui.Networking.NetworkAccess networkAccess)
        {
            using var _ = await _lock.LockAsync(default);
            _exceptionService.Handle(() =>
            {
                // Example: Internet is reported while the flag is false, so the flag becomes true
                // and Retreived is raised. Internet is reported again, neither branch matches, and
                // nothing is raised.
                if (networkAccess == Microsoft.Maui.Networking.NetworkAccess.Internet && !_hasInternetConnection)
                {
                    _hasInternetConnection = true;
                    NetworkConnectivityRetreived?.Invoke();
                }
                else if (networkAccess != Microsoft.Maui.Networking.NetworkAccess.Internet && _hasInternetConnection)
                {
                    _hasInternetConnection = false;
                    NetworkConnectivityLost?.Invoke();
                }
            });
        }
        protected async Task OnNetworkError(ICancellableEvent<RetryableException> @event)
        {
            using var _ = await _lock.LockAsync(default);
            // While offline, or within five seconds of the last forwarded error, the event is
            // declined or marked handled and subscribers never see it.
            if (!_hasInternetConnection || IsCurrentlyThrottling())
            {
                HandleCancellableEvent(@event);
                return;
            }
            // The timestamp is set before subscribers are awaited, so the throttle window counts
            // from when forwarding starts.
            _lastErrorTimeStamp = DateTime.UtcNow;
            // Retryable events go through the retry-aware invoke; every other cancellable event
            // goes through the plain cancellable invoke.
            if (@event is RetryableEvent<RetryableException> retryableEvent)
            {
                await GenericNetworkErrorRaised.InvokeRetryableAsync(retryableEvent);
            }
            else
            {
                await GenericNetworkErrorRaised.InvokeCancellableAsync(@event);
            }
        }

        /// <summary>
        /// Determines whether or not we've received 
        /// an error notification in the last five seconds
        /// </summary>
        /// <returns>True if in throttled state</returns>
        private bool IsCurrentlyThrottling()
        {
            if (_lastErrorTimeStamp != null)
            {

                // Example: an error was forwarded at time t. A new one at t+3 s gives 3 < 5, so it
                // is throttled. One at t+5 s gives 5, which is not below 5, so it is forwarded.
                double timeSinceLastError = DateTime.UtcNow.Subtract(_lastErrorTimeStamp.Value).TotalSeconds;
                return timeSinceLastError < ErrorThrottleTimeInSeconds;
            }

            return false;
        }

        /// <summary>
        /// If things aren't good, the event will be declined or cancelled
        /// </summary>
        private void HandleCancellableEvent(ICancellableEvent<RetryableException> @event)
        {
            // Events of any other type fall through unchanged.
            switch (@event)
            {
                case RetryableEvent<RetryableException> retry:
                    retry.Decline();
                    break;
                case CancellableEvent<RetryableException> cancellable:
                    cancellable.WasHandled = true;
                    break;
            }
        }
        private void EventsOnSleep()
        {
            // _registered stops a repeated sleep or resume from unsubscribing or subscribing
            // twice.
            if (_registered)
            {
                _connectivityService.ConnectivityChanged -= ConnectivityServiceOnConnectivityChanged;
                _registered = false;
            }

        }

        private void EventsOnResume()
        {
            if (!_registered)
            {
                _connectivityService.ConnectivityChanged += ConnectivityServiceOnConnectivityChanged;
                _registered = true;
            }

            // Access is read again because connectivity changes during sleep were not observed.
            OnConnectivityChanged(_connectivityService.NetworkAccess);
        }
    }
}
