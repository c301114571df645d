/*
 * Loads delivery notifications into an observable collection and keeps CustomPadding in step with
 * them: PaddingWhenAnyNotification while any item is visible, zero otherwise. Each new item gets a
 * Closed handler that recomputes the padding and removes it. Tapping an anonymous notification
 * opens a loading page for a user who is not logged in. Tapping an authenticated one opens a
 * service and timeslot web view, and closing that view reloads the list.
 */
using System.Collections.ObjectModel;
using Food.Application.UseCases.Stores;
using Food.Pages;
using Food.Services;
using Food.Application.Caches;
using Food.Views.WebViews;
using Microsoft.Maui.Controls.Internals;
using JalbeRa.Controls;
using JalbeRa.Controls.Extensions;
using JalbeRa.Definitions.Extensions;

namespace Food.Components.Notifications.DeliveryNotifications
{
    public partial class DeliveryNotifications : CustomContentView
    {
        /// <summary>
        /// These are expression-bodied properties, so each access calls DependencyService.Get
        /// again.
        /// </summary>
        private static IGetDeliveryNotifications _getDeliveryNotifications => DependencyService.Get<IGetDeliveryNotifications>();
        private static IAuthenticationService _authentication => DependencyService.Get<IAuthenticationService>();
        private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        
        public ObservableCollection<InfoNotification> Notifications { get; }
        
        public static readonly BindableProperty PaddingWhenAnyNotificationProperty =
            BindableProperty.Create(
                nameof(PaddingWhenAnyNotification),
                typeof(Thickness),
                typeof(DeliveryNotifications),
                default(Thickness),
                BindingMode.OneWay);
        public Thickness CustomPadding
        {
            get => (Thickness)GetValue(CustomPaddingProperty);
            set => SetValue(CustomPaddingProperty, value);
        }
        
        public Thickness PaddingWhenAnyNotification
        {
            get => (Thickness)GetValue(PaddingWhenAnyNotificationProperty);
            set => SetValue(PaddingWhenAnyNotificationProperty, value);
        }

        /// <summary>
        /// CustomPadding is meant to be set by SetCustomPadding, while PaddingWhenAnyNotification
        /// is the bound input it copies.
        /// </summary>
        private static readonly BindableProperty CustomPaddingProperty =
            BindableProperty.Create(
                nameof(CustomPadding),
                typeof(Thickness),
                typeof(DeliveryNotifications),
                default(Thickness),
                BindingMode.OneWay);

        public DeliveryNotifications()
        {
            Notifications = new ObservableCollection<InfoNotification>().Configure(x =>
            {
                // Only additions are handled; removals and resets do nothing, so Clear in
                // LoadNotifications leaves the padding as it was.
                x.CollectionChanged += (_, evt) => evt.Apply(
                    (obj, index, isNew) =>
                    {
                        if (isNew && obj is InfoNotification notif)
                        {
                            // This runs after the item is inserted, so the new item already counts
                            // toward the visibility check.
                            SetCustomPadding();
                            notif.Closed += n =>
                            {
                                // Padding is recomputed before Remove, so the closed item still
                                // counts by whatever IsVisible holds at that moment.
                                SetCustomPadding();
                                x.Remove(n);
                            };
                        }
                    },
                    (obj, index) => { },
                    () => { });
            });

            InitializeComponent();
        }

        protected override async Task OnCustomAppearing()
        {
            await HandleExceptionAsync(async () =>
            {
                // forceReload is false only while _firstTimeForInstance is true; every later
                // appearance forces a reload.
                await LoadNotifications(forceReload: _firstTimeForInstance is false);
            });
        }
        
        private async Task OnAnonymousNotifTapped()
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    // The check runs inside the lock, so repeated taps cannot push more than one
                    // LoadingPage while one push is in progress.
                    if (_userCache.IsUserLoggedIn == false)
                    {
                        await Navigation.PushAsync(new LoadingPage(true));
                    }
                });
            });
        }

        private async Task OnAuthenticatedNotifTapped()
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    var extendServiceView = await _webViewService.GetServiceAndTimeslotWebViewAsync();

                    // The handler calls LoadNotifications with its default forceReload of true, so
                    // the list is fetched again after the web view closes.
                    extendServiceView.Closing += async _ => await LoadNotifications();

                    await InnerNavigation.PushAsync(extendServiceView, false);
                });
            });
        }
        
        private async Task LoadNotifications(bool forceReload = true)
        {
            await HandleExceptionAsync(async () =>
            {
                var notifications = await _getDeliveryNotifications.ExecuteAsync(
                    OnAnonymousNotifTapped,
                    OnAuthenticatedNotifTapped,
                    forceReload,
                    _cancellationToken);

                // Clear and AddRange run under one lock, so the old items are replaced in a single
                // step.
                UseLock(() =>
                {
                    Notifications.Clear();

                    Notifications.AddRange(notifications.Select(n => new ConfirmDeliveryServiceNotification(n)));
                });
            });
        }

        private void SetCustomPadding()
        {
            // For example, if three items are present and only one is visible, the result is
            // PaddingWhenAnyNotification; if none is visible, it is zero.
            if (Notifications.Any(x => x.IsVisible))
            {
                CustomPadding = PaddingWhenAnyNotification;
            }
            else
            {
                CustomPadding = new Thickness(0, 0);
            }
        }
    }
}
