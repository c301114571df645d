/*
 * Weekly opening hours for a store or service. The constructor takes a from and to time for each
 * day, Monday first, and stores them in a dictionary keyed by DayOfWeek, so a caller can look up
 * hours directly with a date's DayOfWeek value. Each entry is a nested StoreScheduleDayModel that
 * holds one from/to pair.
 */
using System;
using System.Collections.Generic;

namespace Food.Definitions.Models.Stores;

public class StoreScheduleModel
{
    #region Contructors

    public StoreScheduleModel(
        string scheduleId,
        TimeSpan mondayFrom, TimeSpan mondayTo,
        TimeSpan tuesdayFrom, TimeSpan tuesdayTo,
        TimeSpan wednesdayFrom, TimeSpan wednesdayTo,
        TimeSpan thursdayFrom, TimeSpan thursdayTo,
        TimeSpan fridayFrom, TimeSpan fridayTo,
        TimeSpan saturdayFrom, TimeSpan saturdayTo,
        TimeSpan sundayFrom, TimeSpan sundayTo)
    {
        ScheduleId = scheduleId;

        // Parameters are ordered Monday to Sunday, but entries are keyed by DayOfWeek, so the
        // order of the arguments does not affect lookups; for example, Days[DayOfWeek.Sunday]
        // holds sundayFrom and sundayTo.
        Days = new Dictionary<DayOfWeek, StoreScheduleDayModel>(7)
        {
            { DayOfWeek.Sunday, new StoreScheduleDayModel(sundayFrom, sundayTo) },
            { DayOfWeek.Monday, new StoreScheduleDayModel(mondayFrom, mondayTo) },
            { DayOfWeek.Tuesday, new StoreScheduleDayModel(tuesdayFrom, tuesdayTo) },
            { DayOfWeek.Wednesday, new StoreScheduleDayModel(wednesdayFrom, wednesdayTo) },
            { DayOfWeek.Thursday, new StoreScheduleDayModel(thursdayFrom, thursdayTo) },
            { DayOfWeek.Friday, new StoreScheduleDayModel(fridayFrom, fridayTo) },
            { DayOfWeek.Saturday, new StoreScheduleDayModel(saturdayFrom, saturdayTo) },
        };
    }

    #endregion

    #region Properties

    public string ScheduleId { get; }

    /// <summary>
    /// Always holds exactly seven entries, one per DayOfWeek value, so indexing with any day never
    /// throws KeyNotFoundException.
    /// </summary>
    public IReadOnlyDictionary<DayOfWeek, StoreScheduleDayModel> Days { get; }

    #endregion

    #region Classes

    public class StoreScheduleDayModel
    {
        #region Contructor

        /// <summary>
        /// Stores both times as given; nothing checks that from comes before to.
        /// </summary>
        public StoreScheduleDayModel(TimeSpan from, TimeSpan to)
        {
            From = from;
            To = to;
        }

        #endregion

        #region Properties

        public TimeSpan From { get; }
        public TimeSpan To { get; }

        #endregion
    }

    #endregion
}
