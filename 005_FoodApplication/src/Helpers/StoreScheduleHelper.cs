/*
 * Works out a store's open or closed state from its weekly schedule and returns it either as
 * styled labels or as a bool. Each public method converts the time to the store's time zone. It
 * first checks whether yesterday's hours run past midnight and still cover the current time, then
 * checks today's hours. BuildScheduleParts also searches the coming week for the next opening. The
 * label builders are lazy iterators, so none of their code runs until the result is enumerated.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using static Microsoft.Maui.Controls.DependencyService;
using JalbeRa.Extensions;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using Food.Resources;
using Food.Application.ViewModels.Stores;

namespace Food.Application.Helpers
{
    public static class StoreScheduleHelper
    {
        #region Public Methods

        /// <summary>
        /// Yields nothing for a null store or a null schedule. Otherwise it yields a status label,
        /// a separator and a detail label.
        /// </summary>
        public static IEnumerable<View> BuildScheduleParts(StoreViewModel store, DateTime queryTime)
        {
            if (store is null)
            {
                yield break;
            }

            if (store.Open24H)
            {
                yield return BoldText(AccountTextResource.Store_Open, StaticResource.SuccessColor);
                yield return NormalText(" - ");
                yield return NormalText(AccountTextResource.Store_24h);
            }
            else if (store.Schedule is not null)
            {
                // All comparisons use the store's local clock; ConvertTime reads queryTime
                // according to its DateTimeKind.
                var now = TimeZoneInfo.ConvertTime(queryTime, store.Timezone);
                var yesterday = now.AddDays(-1);

                var currentTime = now.TimeOfDay;

                // An overnight entry from yesterday still applies until its To, e.g. Friday
                // 18:00–02:00 queried at Saturday 01:30 shows open, closing at Friday's ToLabel.
                if (store.Schedule.TryGetValue(yesterday.DayOfWeek, out var yesterdaySchedule) && IsStoreClosingAfterMidnight(yesterdaySchedule) && currentTime < yesterdaySchedule.To)
                {
                    yield return BoldText(AccountTextResource.Store_Open, StaticResource.SuccessColor);
                    yield return NormalText(" - ");
                    yield return NormalText(AccountTextResource.Store_ClosesAtTime.Replace("{time}", yesterdaySchedule.ToLabel));
                    yield break;
                }

                // Otherwise, unless today has an entry, the code skips straight to searching the
                // following days.
                if (store.Schedule.TryGetValue(now.DayOfWeek, out var todaySchedule))
                {
                    // Open when the time lies within today's From–To, or when today's hours cross
                    // midnight and From has passed, e.g. 18:00–02:00 at 23:00.
                    if ((todaySchedule.From <= currentTime && currentTime < todaySchedule.To)
                        || (IsStoreClosingAfterMidnight(todaySchedule) && todaySchedule.From <= currentTime))
                    {
                        yield return BoldText(AccountTextResource.Store_Open, StaticResource.SuccessColor);
                        yield return NormalText(" - ");
                        yield return NormalText(AccountTextResource.Store_ClosesAtTime.Replace("{time}", todaySchedule.ToLabel));
                        yield break;
                    }
                    else if (currentTime < todaySchedule.From)
                    {
                        yield return BoldText(AccountTextResource.Store_Closed, StaticResource.ErrorColor);
                        yield return NormalText(" - ");
                        yield return NormalText(AccountTextResource.Store_OpensAtTimeOnDay.Replace("{time}", todaySchedule.FromLabel).Replace("{day}", todaySchedule.DayInlineLabel));
                        yield break;
                    }
                }

                // Reached when today has no entry or today's hours are over; the variable is reset
                // and reused for the search.
                todaySchedule = null;
                // Days 1 to 7 ahead cover every weekday, today's as day 7, so a store open only on
                // this weekday still gets next week's opening; only an empty schedule yields no
                // labels here.
                foreach (var simulatedDays in Enumerable.Range(1, 7))
                {
                    var futureTime = now.AddDays(simulatedDays);
                    if (store.Schedule.TryGetValue(futureTime.DayOfWeek, out todaySchedule))
                    {
                        yield return BoldText(AccountTextResource.Store_Closed, StaticResource.ErrorColor);
                        yield return NormalText(" - ");
                        yield return NormalText(AccountTextResource.Store_OpensAtTimeOnDay.Replace("{time}", todaySchedule.FromLabel).Replace("{day}", todaySchedule.DayInlineLabel));
                        // Stops at the first later day with an entry, so the nearest opening is
                        // shown.
                        break;
                    }
                    todaySchedule = null;
                }
            }
        }

        /// <summary>
        /// Reads the clock itself through DateTime.UtcNow instead of taking a time. It yields an
        /// open-today label with the hours when open, a currently-closed label otherwise, or
        /// nothing for a null store or null schedule.
        /// </summary>
        public static IEnumerable<View> BuildTodayScheduleTimeParts(StoreViewModel store)
        {
            if (store is null)
            {
                yield break;
            }

            if (store.Open24H)
            {
                yield return NormalText(OffersTextResource.Store_ProductFinder_OpenToday);
                yield return NormalText(OffersTextResource.Store_24h);
                yield break;
            }

            if (store.Schedule is not null)
            {
                // UtcNow has Kind Utc, so this converts straight from UTC to the store's zone.
                var now = TimeZoneInfo.ConvertTime(DateTime.UtcNow, store.Timezone);
                var yesterday = now.AddDays(-1);

                var currentTime = now.TimeOfDay;

                if (store.Schedule.TryGetValue(yesterday.DayOfWeek, out var yesterdaySchedule) && IsStoreClosingAfterMidnight(yesterdaySchedule) && currentTime < yesterdaySchedule.To)
                {
                    yield return NormalText(OffersTextResource.Store_ProductFinder_OpenToday);
                    // Shows yesterday's hours joined by " - ", since the current time still falls
                    // inside them.
                    yield return NormalText(yesterdaySchedule.FromHourMinuteLabel + " - " + yesterdaySchedule.ToHourMinuteLabel);
                    yield break;
                }

                if (store.Schedule.TryGetValue(now.DayOfWeek, out var todaySchedule))
                {
                    if ((todaySchedule.From <= currentTime && currentTime < todaySchedule.To)
                        || (IsStoreClosingAfterMidnight(todaySchedule) && todaySchedule.From <= currentTime))
                    {
                        yield return NormalText(OffersTextResource.Store_ProductFinder_OpenToday);
                        yield return NormalText(todaySchedule.FromHourMinuteLabel + " - " + todaySchedule.ToHourMinuteLabel);
                        yield break;
                    }
                }

                // A store that opens later today is reported as currently closed here, unlike
                // BuildScheduleParts, which shows the coming opening.
                yield return NormalText(OffersTextResource.Store_ProductFinder_CurrentlyClosed);
                yield break;
            }
        }

        /// <summary>
        /// Gives the same open decision as the label builders, as a bool; a null store gives false
        /// and Open24H gives true before the schedule is read.
        /// </summary>
        public static bool IsStoreOpen(StoreViewModel store, DateTime queryTime)
        {
            if (store is null)
            {
                return false;
            }

            if (store.Open24H)
            {
                return true;
            }

            var now = TimeZoneInfo.ConvertTime(queryTime, store.Timezone);
            var yesterday = now.AddDays(-1);

            var currentTime = now.TimeOfDay;

            if (store.Schedule.TryGetValue(yesterday.DayOfWeek, out var yesterdaySchedule) && IsStoreClosingAfterMidnight(yesterdaySchedule) && currentTime < yesterdaySchedule.To)
            {
                return true;
            }

            if (store.Schedule.TryGetValue(now.DayOfWeek, out var todaySchedule))
            {
                if ((todaySchedule.From <= currentTime && currentTime < todaySchedule.To)
                    || (IsStoreClosingAfterMidnight(todaySchedule) && todaySchedule.From <= currentTime))
                {
                    return true;
                }
            }

            return false;
        }

        #endregion Public Methods

        #region Private Methods

        /// <summary>
        /// To earlier than From means the hours cross midnight, e.g. From 18:00 with To 02:00;
        /// equal values count as not crossing.
        /// </summary>
        private static bool IsStoreClosingAfterMidnight(StoreScheduleDayViewModel schedule)
        {
            return schedule.To < schedule.From;
        }

        /// <summary>
        /// A new Label is built on every call, so each yielded view is a separate instance.
        /// </summary>
        private static Label BoldText(string value, Color color) => new()
        {
            Text = value,
            TextColor = color,
            FontFamily = "FontRoboto500",
            FontSize = 14
        };

        private static Label NormalText(string value) => new()
        {
            Text = value,
            TextColor = StaticResource.GrayTextColor,
            FontFamily = "FontRoboto400",
            FontSize = 14
        };

        #endregion Private Methods
    }
}
