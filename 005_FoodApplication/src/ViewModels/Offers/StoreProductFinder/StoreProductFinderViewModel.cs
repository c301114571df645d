/*
 * Tracks whether the user's store is open, along with the status and schedule texts shown for it;
 * the icon and colours are derived from IsStoreOpen. BuildTodayScheduleTimeParts fills
 * StatusMessage and ScheduleMessage from UserStore's weekly schedule. CheckIsStoreOpen answers the
 * same open test as a bool for a given moment. Both need UserStore set first and read the schedule
 * in the store's time zone. Neither method sets IsStoreOpen, so callers set it themselves.
 */
using Food.Application.ViewModels.Stores;
using Food.Resources;
using Microsoft.Maui.Graphics;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers.StoreProductFinder;

public class StoreProductFinderViewModel : BaseViewModel
{
    private bool _isStoreOpen;
    private string _statusMessage = string.Empty;
    private string _scheduleMessage = string.Empty;
    private StoreViewModel _userStore;

    public string StoreStatusSvgSource =>
        IsStoreOpen ? StaticResource.Icon_Store_Open : StaticResource.Icon_Store_Closed;

    public Color StoreStatusElipseColor =>
        IsStoreOpen ? StaticResource.ProductFinderStoreOpenColor : StaticResource.ProductFinderStoreCloseColor;

    public Color ScheduleMessageColor => IsStoreOpen ? StaticResource.SuccessColor : StaticResource.ErrorColor;

    public bool StoreHasProductFinder { get; set; }

    /// <summary>
    /// Changing the flag also notifies the icon and both colours, which are computed from it.
    /// </summary>
    public bool IsStoreOpen
    {
        get => _isStoreOpen;
        set
        {
            if (_isStoreOpen != value)
            {
                _isStoreOpen = value;
                RaisePropertyChanged(nameof(IsStoreOpen));
                RaisePropertyChanged(nameof(StoreStatusSvgSource));
                RaisePropertyChanged(nameof(StoreStatusElipseColor));
                RaisePropertyChanged(nameof(ScheduleMessageColor));
            }
        }
    }

    public string StatusMessage
    {
        get => _statusMessage;
        set
        {
            if (_statusMessage != value)
            {
                _statusMessage = value;
                RaisePropertyChanged(nameof(StatusMessage));
            }
        }
    }

    public string ScheduleMessage
    {
        get => _scheduleMessage;
        set
        {
            if (_scheduleMessage != value)
            {
                _scheduleMessage = value;
                RaisePropertyChanged(nameof(ScheduleMessage));
            }
        }
    }

    public StoreViewModel UserStore
    {
        get => _userStore;
        set
        {
            if (_userStore != value)
            {
                _userStore = value;
                RaisePropertyChanged(nameof(UserStore));
            }
        }
    }

    public StoreProductFinderViewModel()
    {
    }

    /// <summary>
    /// Sets the messages for right now: open around the clock, still inside yesterday's overnight
    /// hours, inside today's hours, or otherwise closed with an empty schedule text.
    /// </summary>
    public void BuildTodayScheduleTimeParts()
    {
        if (UserStore.Open24H)
        {
            StatusMessage = OffersTextResource.Store_ProductFinder_OpenToday;
            ScheduleMessage = OffersTextResource.Store_24h;
            return;
        }

        // Without a schedule, both messages keep their previous values.
        if (UserStore.Schedule == null) return;
        var currentDate = TimeZoneInfo.ConvertTime(DateTime.UtcNow, UserStore.Timezone);
        var yesterdayDate = currentDate.AddDays(-1);
        var currentTime = currentDate.TimeOfDay;

        // Hours that run past midnight belong to the day they started. With Friday 22:00 to 02:00,
        // Saturday at 01:00 finds Friday's entry, sees that it closes after midnight and that
        // 01:00 is before 02:00, and shows Friday's hours.
        if (UserStore.Schedule.TryGetValue(yesterdayDate.DayOfWeek,
            out StoreScheduleDayViewModel yesterdayStoreSchedule) &&
            IsStoreClosingAfterMidnight(yesterdayStoreSchedule) && currentTime < yesterdayStoreSchedule.To)
        {
            StatusMessage = OffersTextResource.Store_ProductFinder_OpenToday;
            ScheduleMessage =
                $"{yesterdayStoreSchedule.FromHourMinuteLabel} - {yesterdayStoreSchedule.ToHourMinuteLabel}";
            return;
        }

        if (UserStore.Schedule.TryGetValue(currentDate.DayOfWeek,
                out StoreScheduleDayViewModel todayStoreSchedule))
        {
            // True when the store is open now. Opening 22:00 and closing 02:00:
            // 23:00 matches because it is after opening, while 01:00 belongs to yesterday's
            // hours and does not match here.
            var isStoreOpen =
                todayStoreSchedule.From <= currentTime && currentTime < todayStoreSchedule.To ||
                (IsStoreClosingAfterMidnight(todayStoreSchedule) &&
                 todayStoreSchedule.From <= currentTime);

            if (isStoreOpen)
            {
                StatusMessage = OffersTextResource.Store_ProductFinder_OpenToday;
                ScheduleMessage =
                    $"{todayStoreSchedule.FromHourMinuteLabel} - {todayStoreSchedule.ToHourMinuteLabel}";
                return;
            }
        }

        // Reached when no schedule entry covers the current time, including days missing from the
        // schedule.
        StatusMessage = OffersTextResource.Store_ProductFinder_CurrentlyClosed;
        ScheduleMessage = string.Empty;
    }

    /// <summary>
    /// Same test as BuildTodayScheduleTimeParts, for an arbitrary moment. ConvertTime treats a
    /// queryTime of unspecified kind as local time, so a UTC value needs DateTimeKind.Utc.
    /// </summary>
    public bool CheckIsStoreOpen(DateTime queryTime)
    {
        if (UserStore.Open24H)
        {
            return true;
        }

        // With no schedule the store is answered closed.
        if (UserStore.Schedule == null) return false;
        var currentDate = TimeZoneInfo.ConvertTime(queryTime, UserStore.Timezone);
        var yesterdayDate = currentDate.AddDays(-1);
        var currentTime = currentDate.TimeOfDay;

        if (UserStore.Schedule.TryGetValue(yesterdayDate.DayOfWeek,
            out StoreScheduleDayViewModel yesterdayStoreSchedule) &&
            IsStoreClosingAfterMidnight(yesterdayStoreSchedule) && currentTime < yesterdayStoreSchedule.To)
        {
            return true;
        }

        if (UserStore.Schedule.TryGetValue(currentDate.DayOfWeek,
                out StoreScheduleDayViewModel todayStoreSchedule))
        {
            var isStoreOpen =
                todayStoreSchedule.From <= currentTime && currentTime < todayStoreSchedule.To ||
                (IsStoreClosingAfterMidnight(todayStoreSchedule) &&
                 todayStoreSchedule.From <= currentTime);

            if (isStoreOpen)
            {
                return true;
            }
        }

        return false;
    }

    /// <summary>
    /// A closing time earlier than the opening time means the hours end on the next day. Equal
    /// times do not count as overnight, and then the same-day test From &lt;= t &lt; To never
    /// matches, so such a day is closed.
    /// </summary>
    private static bool IsStoreClosingAfterMidnight(StoreScheduleDayViewModel schedule)
    {
        return schedule.To < schedule.From;
    }
}
