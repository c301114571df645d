/*
 * A MAUI view that shows one store's details, with schedule and services tabs and buttons to pick
 * the store, save it as the favourite, get directions or call it. Setting Store starts an
 * asynchronous load of the store's special days into SpecialDays. It also re-derives
 * StoreIsFavourite through a binding, while IsScrollable drives ScrollOrientation the same way.
 * Each click handler runs its body inside HandleExceptionAsync or HandleException, and inside
 * UseLockAsync or UseLock. The host page learns the outcome through the GoBackRequested and
 * Selected events.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Stores;
using Food.Application.ViewModels.Stores;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Definitions;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using JalbeRa.Services;
using Microsoft.Maui;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.ApplicationModel.Communication;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Devices.Sensors;

namespace Food.Components.Stores
{
    public partial class StoreDetails
    {
        /// <summary>
        /// Each of these expression-bodied properties calls DependencyService.Get on every read;
        /// none of them stores a field.
        /// </summary>
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();

        private static ISavePreferredStore _savePreferredStore => DependencyService.Get<ISavePreferredStore>();

        private static IXamarijalbeRaMapService _mapService => DependencyService.Get<IXamarijalbeRaMapService>();

        private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

        private static IStoresService _storesService => DependencyService.Get<IStoresService>();

        private static JalbeRa.Resources.TranslateService.ITranslateService _translateService => DependencyService.Get<JalbeRa.Resources.TranslateService.ITranslateService>();

        /// <summary>
        /// A new Store starts LoadSpecialDays without awaiting it, so the property set returns
        /// before the special days arrive.
        /// </summary>
        public static readonly BindableProperty StoreProperty =
            BindableProperty.Create(nameof(Store), typeof(StoreViewModel), typeof(StoreDetails),
                propertyChanged: (bindable, _, _) => ((StoreDetails)bindable).LoadSpecialDays());

        /// <summary>
        /// Stays null while no store is set, while a load is pending, or when the service returns
        /// null.
        /// </summary>
        public static readonly BindableProperty SpecialDaysProperty =
            BindableProperty.Create(nameof(SpecialDays), typeof(IReadOnlyList<string>), typeof(StoreDetails));

        public static readonly BindableProperty IsScrollableProperty =
            BindableProperty.Create(nameof(IsScrollable), typeof(bool), typeof(StoreDetails), true);

        public static readonly BindableProperty ShowScheduleProperty =
            BindableProperty.Create(nameof(ShowSchedule), typeof(bool), typeof(StoreDetails), true);

        /// <summary>
        /// Private, and only written by the Store binding in the constructor.
        /// </summary>
        private static readonly BindableProperty StoreIsFavouriteProperty =
            BindableProperty.Create(nameof(StoreIsFavourite), typeof(bool), typeof(StoreDetails), false);

        private static readonly BindableProperty ScrollOrientationProperty =
            BindableProperty.Create(nameof(ScrollOrientation), typeof(ScrollOrientation), typeof(StoreDetails), ScrollOrientation.Vertical);
        
        public static readonly BindableProperty IsFromProfileProperty =
            BindableProperty.Create(nameof(IsFromProfile), typeof(bool), typeof(StoreDetails), false);

        public static readonly BindableProperty IsSavingProperty =
            BindableProperty.Create(nameof(IsSaving), typeof(bool), typeof(StoreDetails), false);

        public event AsyncHandler? GoBackRequested;

        public event AsyncHandler? Selected;

        public StoreDetails()
        {
            // Recomputed whenever Store changes: true only when the store's Id equals the cached
            // user's preferred store Id. A null store, user or preferred store gives false. For
            // example, Store.Id 12 with preferred store 12 gives true.
            this.SetBinding(
                StoreIsFavouriteProperty,
                static (StoreDetails x) => x.Store,
                s => s != null && s.Id == _userCache.User?.PreferredStore?.Id,
                mode: BindingMode.OneWay);
            // true maps to Vertical and false maps to Neither, so a non-scrollable view never
            // scrolls.
            this.SetBinding(ScrollOrientationProperty,
                static (StoreDetails x) => x.IsScrollable,
                scrollable => scrollable
                    ? ScrollOrientation.Vertical
                    : ScrollOrientation.Neither,
                mode: BindingMode.OneWay);
            this.InitializeComponent();

            // The command flips IsSelected locally. Because IsSelected binds two-way, the flip reaches a bound
            // source; a caller may replace the command.
            ToggleIsSelectedCommand = new Command(() => IsSelected = !IsSelected);

            // The item templates for both layouts are set in code after InitializeComponent,
            // because the named layouts only exist from that point.
            ScheduleLayout.SetValue(BindableLayout.ItemTemplateProperty, CreateScheduleDayTemplate());
            ServicesLayout.SetValue(BindableLayout.ItemTemplateProperty, new DataTemplate(CreateServicesCategoryGroupView));
        }

        /// <summary>
        /// The store's special days (holidays and other days off its weekly hours), one line each.
        /// </summary>
        public IReadOnlyList<string> SpecialDays
        {
            get => (IReadOnlyList<string>)GetValue(SpecialDaysProperty);
            set => SetValue(SpecialDaysProperty, value);
        }

        /// <summary>
        /// async void, because it runs from the Store property-changed callback; failures are
        /// routed through HandleExceptionAsync instead of reaching the caller.
        /// </summary>
        private async void LoadSpecialDays()
        {
            await HandleExceptionAsync(async () =>
            {
                // Clearing first keeps the previous store's days from showing while the new ones
                // load.
                SpecialDays = null;
                if (Store is not { } store)
                    return;

                var days = await _storesService.GetStoreSpecialSchedules(store.Id);
                // Drops a stale reply. For example, if store A is requested and Store becomes B
                // before A's reply arrives, A's days are discarded and B's own load fills the
                // list.
                if (Store != store)
                    return;

                // Keeps only entries flagged Special. Each line is the formatted date, " : ", then
                // either "from - to" hours or the closed text when OpenDay is false.
                SpecialDays = days?.Where(day => day.Special).Select(day =>
                {
                    // The view model is built only to reuse its FromLabel and ToLabel formatting
                    // of the hours.
                    var hours = new StoreScheduleDayViewModel(day.Date.DayOfWeek, day.HourFrom, day.HourTo);
                    return day.Date.ToString(GenericTextResource.DateFormat_FullDateWithDayOfTheWeek, _translateService.DateFormatter) + " : "
                        + (day.OpenDay ? $"{hours.FromLabel} - {hours.ToLabel}" : AccountTextResource.Store_Closed);
                }).ToList();
            });
        }

        public StoreViewModel Store
        {
            get => (StoreViewModel)GetValue(StoreProperty);
            set => SetValue(StoreProperty, value);
        }

        public bool IsScrollable
        {
            get => (bool)GetValue(IsScrollableProperty);
            set => SetValue(IsScrollableProperty, value);
        }

        public bool ShowSchedule
        {
            get => (bool)GetValue(ShowScheduleProperty);
            set => SetValue(ShowScheduleProperty, value);
        }

        public bool StoreIsFavourite
        {
            get => (bool)GetValue(StoreIsFavouriteProperty);
            set => SetValue(StoreIsFavouriteProperty, value);
        }

        public ScrollOrientation ScrollOrientation
        {
            get => (ScrollOrientation)GetValue(ScrollOrientationProperty);
            set => SetValue(ScrollOrientationProperty, value);
        }

        public bool IsFromProfile
        {
            get => (bool)GetValue(IsFromProfileProperty);
            set => SetValue(IsFromProfileProperty, value);
        }

        public bool IsSaving
        {
            get => (bool)GetValue(IsSavingProperty);
            set => SetValue(IsSavingProperty, value);
        }

        /// <summary>
        /// Switches between the schedule and services tabs: the active tab's box turns white and
        /// the other turns the disabled light colour.
        /// </summary>
        private async void OnTabChanged_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    ShowSchedule = !ShowSchedule;
                    if (ShowSchedule)
                    {
                        ServiceTabBox.BackgroundColor = StaticResource.DisabledLightColor;
                        ScheduleTabBox.BackgroundColor = StaticResource.WhiteColor;
                    }
                    else
                    {
                        ScheduleTabBox.BackgroundColor = StaticResource.DisabledLightColor;
                        ServiceTabBox.BackgroundColor = StaticResource.WhiteColor;
                    }

                    // When _firstTimeForInstance is set, the view scrolls so the tab box sits at
                    // the top, with animation.
                    if (_firstTimeForInstance)
                    {
                        await ScrollView.ScrollToAsync(TabBox, ScrollToPosition.Start, true);
                    }
                });
            });
        }

        private async void Modify_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                // The Modify button only asks the host to go back; it does nothing to the store.
                await UseLockAsync(async () => { await GoBackRequested.InvokeAsync(); });
            });
        }

        private async void SelectButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    // Stops any running animations named FadeIn or FadeOut on the button before
                    // the new fades start.
                    SelectButton.AbortAnimation("FadeIn");
                    SelectButton.AbortAnimation("FadeOut");
                    // The button fading out and the spinner fading in run together over 150 ms.
                    await Task.WhenAll(
                        SelectButton.FadeTo(0, 150),
                        SelectActivityIndicator.FadeTo(1, 150));

                    try
                    {
                        // The save is the same use case the favourite button calls; only the
                        // follow-up differs.
                        await _savePreferredStore.ExecuteAsync(Store);
                    }
                    catch (StoreLoyaltyDoesNotMatchAccountLoyaltyException e)
                    {
                        // The server keeps a member to the stores of the card's program: the user is told why, on the
                        // store's details, and chooses another store.
                        await UseMainThreadAsync(async () =>
                        {
                            // Restores the button and hides the spinner before the alert, so the
                            // user can pick again after dismissing it.
                            await Task.WhenAll(SelectButton.FadeTo(1, 150), SelectActivityIndicator.FadeTo(0, 150));
                            await DisplayAlert(string.Empty, e.Message, GenericTextResource.Ok);
                        });
                        return;
                    }

                    // When opened from the profile the host returns to it; otherwise the host is
                    // told a store was selected.
                    if (IsFromProfile)
                    {
                        await GoBackRequested.InvokeAsync();
                    }
                    else
                    {
                        await Selected.InvokeAsync();
                    }
                });
            });
        }

        private async void SaveAsFavButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    // The chained assignment sets the spinner's visibility, its running state and
                    // IsSaving to true in one statement.
                    SaveAsFavActivityIndicator.IsVisible = SaveAsFavActivityIndicator.IsRunning = IsSaving = true;

                    // The tracking call is made before the save, so it is recorded even when the
                    // save throws.
                    _trackingService.TrackStoreSaveAsFavourite(typeof(StoreDetails));
                    try
                    {
                        await _savePreferredStore.ExecuteAsync(Store);
                    }
                    catch (StoreLoyaltyDoesNotMatchAccountLoyaltyException e)
                    {
                        // As for the Select button: the user is told why, on the store's details.
                        await UseMainThreadAsync(async () =>
                        {
                            IsSaving = SaveAsFavActivityIndicator.IsRunning = SaveAsFavActivityIndicator.IsVisible = false;
                            await DisplayAlert(string.Empty, e.Message, GenericTextResource.Ok);
                        });
                        return;
                    }

                    // When opened from the profile, the view goes back without resetting the
                    // saving state.
                    if (IsFromProfile)
                    {
                        await GoBackRequested.InvokeAsync();
                        return;
                    }

                    // Otherwise it stays on this view, so the spinner and IsSaving are reset here.
                    IsSaving = SaveAsFavActivityIndicator.IsRunning = false;
                    SaveAsFavActivityIndicator.IsVisible = false;
                });
            });
        }

        private async void DirectionsButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    // Tracked with the runtime type, which can be a subclass, unlike the favourite
                    // event that passes typeof(StoreDetails).
                    _trackingService.TrackStoreDirections(GetType());

                    var options = new MapLaunchOptions
                    {
                        Name = Store.Name
                    };

                    // The placemark carries both the street address (civic number and street) and the
                    // coordinates for the map app.
                    var placemark = new Placemark
                    {
                        Thoroughfare = Store.FormattedStreetAddress,
                        Locality = Store.City,
                        AdminArea = Store.Province == ProvinceEnum.Quebec ? "QC" : "ON",
                        CountryName = "Canada",
                        PostalCode = Store.PostalCode,
                        Location = new Location
                        {
                            Latitude = Store.Latitude,
                            Longitude = Store.Longitude
                        },
                        FeatureName = Store.Name
                    };

                    // The placemark and its launch options both carry the store name.
                    await _mapService.OpenAsync(placemark, options);
                });
            });
        }

        private void CallStoreButton_Clicked(object sender, EventArgs e)
        {
            HandleException(() =>
            {
                UseLock(() =>
                {
                    // Keeps only the digits and at most the first 10. For example, "(514) 555-0123
                    // ext. 4" gives 51455501234, which is cut to 5145550123.
                    var phone = string.Concat(Store.PhoneNumber.Where(char.IsDigit).Take(10));
                    // With fewer than 10 digits the dialer is not opened and nothing is shown.
                    if (phone.Length == 10)
                    {
                        PhoneDialer.Open(phone);
                    }
                });
            });
        }
    }
}
