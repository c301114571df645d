/*
 * Opening hours for one specific date, together with the OpenDay, Special and Today flags;
 * StoreModel.TodaySchedule holds one, and every property stays settable after construction.
 */
using System;

namespace Food.Definitions.Models.Stores;

public class StoreSpecialScheduleModel
{
    #region Contructors

    public StoreSpecialScheduleModel(DateTime date, TimeSpan hourFrom, TimeSpan hourTo, bool openDay, bool special, bool today)
    {
        Date = date;
        HourFrom = hourFrom;
        HourTo = hourTo;
        OpenDay = openDay;
        Special = special;
        Today = today;
    }

    #endregion

    #region Properties

    public DateTime Date { get; set; }
    public TimeSpan HourFrom { get; set; }
    public TimeSpan HourTo { get; set; }
    public bool OpenDay { get; set; }
    public bool Special { get; set; }
    public bool Today { get; set; }

    #endregion
}
