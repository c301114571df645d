/*
 * Watches device rotation through an OrientationListener, raises OnOrientationChanged only when
 * the bucketed rotation changes, and can lock the current activity to a requested orientation. The
 * listener runs only while a handler is attached and the app is awake. The first handler or a
 * resume starts it; removing the last handler, sleeping or disposing stops it. _listenerEnabled
 * keeps Enable and Disable from repeating.
 */
using Android.App;
using Android.Content.PM;
using Microsoft.Maui.Devices;
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using System;
using System.Linq;
using System.Reflection;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Controls;
using IJalbeRaEventsService = JalbeRa.Definitions.Services.IJalbeRaEventsService;

namespace JalbeRa.Services.Implementations
{
    public class OrientationService : IOrientationService, IDisposable
    {
        static IJalbeRaEventsService _events => Microsoft.Maui.Controls.DependencyService.Get<IJalbeRaEventsService>();
        static IExceptionHandlingService _exceptions => Microsoft.Maui.Controls.DependencyService.Get<IExceptionHandlingService>();

        readonly OrientationListener _orientationListener;
        Handler<DeviceRotation> _onOrientationChanged;
        bool _listenerEnabled;
        /// <summary>
        /// Set by the sleep and resume events; TryStartListening refuses to start while it is true.
        /// </summary>
        bool _appPaused;
        /// <summary>
        /// Seeded from the display so that a first sensor reading matching the current rotation
        /// raises nothing.
        /// </summary>
        DeviceRotation _lastRotation;

        public OrientationService()
        {
            _lastRotation = DeviceDisplay.MainDisplayInfo.Rotation switch
            {
                DisplayRotation.Rotation0 => DeviceRotation.Portrait,
                DisplayRotation.Rotation90 => DeviceRotation.LandscapeLeft,
                DisplayRotation.Rotation180 => DeviceRotation.PortraitUpsideDown,
                DisplayRotation.Rotation270 => DeviceRotation.LandscapeRight,
                _ => DeviceRotation.Unknown
            };
            _orientationListener = new OrientationListener(OrientationChanged);

            // Each lifecycle callback runs through the exception handler, so a failure there is
            // reported instead of thrown into the events service.
            _events.OnResume += () => _exceptions.Handle(() =>
            {
                _appPaused = false;
                TryStartListening();
            });
            _events.OnSleep += () => _exceptions.Handle(() =>
            {
                _appPaused = true;
                StopListening();
            });
        }

        public event Handler<DeviceRotation> OnOrientationChanged
        {
            add
            {
                // attachEvent is true when handlers already existed, so only the first handler
                // added calls TryStartListening.
                bool EventAlreadyAttached() => _onOrientationChanged?.GetInvocationList()?.Any() == true;

                var attachEvent = EventAlreadyAttached();
                _onOrientationChanged = (Handler<DeviceRotation>)Delegate.Combine(_onOrientationChanged, value);
                if (attachEvent == false)
                {
                    TryStartListening();
                }
            }
            remove
            {
                _onOrientationChanged = (Handler<DeviceRotation>)Delegate.Remove(_onOrientationChanged, value);
                // Removing the last handler leaves a null delegate, which stops the listener.
                if (_onOrientationChanged?.GetInvocationList()?.Any() != true)
                {
                    StopListening();
                }
            }
        }

        void IDisposable.Dispose() => StopListening();

        void TryStartListening()
        {
            // Starts only when not already running, not paused, and a handler exists; all three
            // must hold.
            if (!_listenerEnabled &&
                _appPaused == false &&
                _onOrientationChanged?.GetInvocationList()?.Any() == true)
            {
                _orientationListener.Enable();
                _listenerEnabled = true;
            }
        }

        void StopListening()
        {
            if (_listenerEnabled)
            {
                _orientationListener.Disable();
                _listenerEnabled = false;
            }
        }

        public void SetContentRotation(DeviceRotation rotation)
        {
            var activity = Platform.CurrentActivity;
            // Both portrait values lock to UserPortrait; any other value reverts to the
            // orientation declared on the activity's ActivityAttribute.
            var screenOrientation = rotation switch
            {
                DeviceRotation.Portrait => ScreenOrientation.UserPortrait,
                DeviceRotation.LandscapeLeft => ScreenOrientation.ReverseLandscape,
                DeviceRotation.PortraitUpsideDown => ScreenOrientation.UserPortrait,
                DeviceRotation.LandscapeRight => ScreenOrientation.Landscape,
                _ => activity.GetType().GetCustomAttribute<ActivityAttribute>().ScreenOrientation
            };
            activity.RequestedOrientation = screenOrientation;
        }

        void OrientationChanged(int degrees)
        {
            _exceptions.Handle(() =>
            {
                // Degrees fall into buckets: -1 is Unknown; 60, 45 and 300 give Portrait; 61 to
                // 119 give LandscapeLeft; 120 to 240 give PortraitUpsideDown; 241 to 299 give
                // LandscapeRight.
                var rotation = degrees switch
                {
                    -1 => DeviceRotation.Unknown,
                    >= 300 or <= 60 => DeviceRotation.Portrait,
                    > 60 and < 120 => DeviceRotation.LandscapeLeft,
                    >= 120 and <= 240 => DeviceRotation.PortraitUpsideDown,
                    > 240 and < 300 => DeviceRotation.LandscapeRight
                };

                // Handlers run inside Handle, so a throwing handler is reported rather than
                // breaking the listener callback.
                if (_lastRotation != rotation)
                {
                    _lastRotation = rotation;
                    _onOrientationChanged?.Invoke(rotation);
                }
            });
        }
    }
}
