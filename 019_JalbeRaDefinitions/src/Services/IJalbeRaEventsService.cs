using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Exceptions;
using System.Globalization;
using System.Threading.Tasks;

namespace JalbeRa.Definitions.Services
{
    /// <summary>
    /// The events service is a manager for all the events triggered from the application.
    /// 
    /// In the constructor of your ViewModel, subscribe to the particular event you need to process.
    /// 
    /// If you subscribe in a transient service, unsubscribe in the Dispose method.
    /// If you subscribe in a singleton service, unsubscribe in the second line of constructor, you don't need to despose singletons.
    /// </summary>
    public interface IJalbeRaEventsService
    {
        /// <summary>
        /// Event triggered when a user successfully signs in. It is important that in your event
        /// handler you either complete the process, or surface the error to the user and logout, to ensure that at the next restart
        /// the failed flow gets reprocessed.
        /// </summary>
        event AsyncHandler OnUserSignedIn;
        /// <summary>
        /// Event triggered when a user signs out.
        /// </summary>
        event AsyncHandler OnUserSignedOut;
        /// <summary>
        /// Event triggered when the access token expires and the refresh token a session succesfully issues a new access token for the same session
        /// </summary>
        event AsyncHandler OnCacheDataInvalidated;
        /// <summary>
        /// Event triggered when the access token and the refresh token both expired for a given user session. <br />
        /// This must result in a manual logout from the application.
        /// </summary>
        event Handler<CancellableEvent<SessionExpiredException>> OnSessionExpired;
        /// <summary>
        /// Event triggered when the access token and the refresh token both expired on the screens that are not related to user session. <br />
        /// This must result in a manual logout from the application.
        /// </summary>
        event Handler<SessionExpiredException> OnSessionExpiredUnhandled;
        /// <summary>
        /// Event fired when a sollicitation is made and the network is unavailable but is expected to be reachable in a short period of time.
        /// </summary>
        event AsyncHandler<ICancellableEvent<RetryableException>> OnNetworkError;
        /// <summary>
        /// Event fired when a sollicitation is made and the network is unavailable.
        /// </summary>
        event AsyncHandler<ICancellableEvent<NetworkUnavailableException>> OnNetworkUnavailable;
        /// <summary>
        /// Event fired when a sollicitation is made and the network is unavailable when not linked to a logged-in user.
        /// </summary>
        event Handler<NetworkUnavailableException> OnNetworkUnavailableUnhandled;
        /// <summary>
        /// Event fired when a new language is chosen, pass the new language explicitly if you need to specstally change it from code not a user action.
        /// Implement the subscriber in the transient ViewModel to apply the change, or in a singleton if you need to it process it immediately.
        /// </summary>
        event Handler<CultureInfo> OnLanguageChanged;
        /// <summary>
        /// Event fired when a new palette is chosen. 
        /// </summary>
        event Handler OnPaletteChanged;
        /// <summary>
        /// Event fired when the application is put in the background and will sleep.
        /// </summary>
        event Handler OnSleep;
        /// <summary>
        /// Event fired when the application is resumed, after sleeping.
        /// </summary>
        event Handler OnResume;
        /// <summary>
        /// Event fired when the device is rotated 
        /// </summary>
        event Handler<DeviceRotation> OnRotated;
        /// <summary>
        /// Event fired when modifing the cancel or disable biometry mode from settings
        /// </summary>
        event Handler OnBiometrySettingsChanged;
        /// <summary>
        /// Event fired when a HTTP error is not handled in any other way, all errors are otherwise displayed through a popup
        /// </summary>
        event AsyncHandler<UnhandledHttpErrorException> OnUnhandledHttpError;

        /// <summary>
        /// Use in combination with a handler for the OnUserSignedIn. It is important to process any asynchronous work in the event handler and not the main thread
        /// to ensure that that restarting the app will not be required if the login fails.
        /// </summary>
        Task UserSignedInAsync();
        /// <summary>
        /// Use in combination with a handler for the OnUserSignedOut. It is important to process any asynchronous work in the event handler and not the main thread
        /// to ensure that that restarting the app will not be required if the logout fails.
        /// </summary>
        Task UserSignedOutAsync();
        /// <summary>
        /// Use in combination with a handler for the OnCacheDataInvalidated
        /// </summary>
        Task CacheDataInvalidated();
        /// <summary>
        ///  Use in combination with a handler for the OnSessionExpired or OnSessionExpiredUnhandled
        /// </summary>
        void SessionExpired(SessionExpiredException ex);
        /// <summary>
        /// Use in combination with a handler for the OnNetworkUnavailable or OnNetworkUnavailableUnhandled, for handled scenarios
        /// where there is no user associated with the error.
        /// </summary>
        void NetworkUnavailable(NetworkUnavailableException ex);
        /// <summary>
        /// Use in combination with a handler for the OnNetworkUnavailable or OnNetworkUnavailableUnhandled, and the error is
        /// expected to resolve itself without the user having to do anything manually.
        /// </summary>
        void NetworkUnavailable(RetryableException ex);
        /// <summary>
        /// Asynchronous counterpart of NetworkUnavailable(RetryableException), for network errors
        /// that are expected to resolve themselves without the user doing anything manually. It
        /// takes the exception wrapped in a RetryableEvent rather than the bare exception, and it
        /// returns a Task, so the caller can await it before retrying the request or moving on. Of
        /// the events declared here, only OnNetworkError carries a RetryableException, and its
        /// handlers are asynchronous. The distinct name keeps this method out of overload
        /// resolution between the two void NetworkUnavailable methods, which are chosen only by
        /// argument type.
        /// </summary>
        Task NetworkUnavailableAsync(RetryableEvent<RetryableException> ex);
        /// <summary>
        /// Use in combination with a handler for the OnLanguageChanged method.
        /// </summary>
        void LanguageChanged(CultureInfo language);
        /// <summary>
        /// Use in combination with a handler for the OnPaletteChanged method.
        /// </summary>
        void PaletteChanged();
        /// <summary>
        /// Use in combination with a handler for the OnSleep method.
        /// </summary>
        void Sleep();
        /// <summary>
        /// Use in combination with a handler for the OnResume method.
        /// </summary>
        void Resume();
        /// <summary>
        /// Use in combination with a handler for the OnRotated event, to react to changes in the device orientation.
        /// </summary>
        void Rotated(DeviceRotation value);
        /// <summary>
        /// Use in combination with a handler for the OnUnhandledHttpError event.
        /// </summary>
        Task UnhandledHttpError(UnhandledHttpErrorException ex);
    }
}
