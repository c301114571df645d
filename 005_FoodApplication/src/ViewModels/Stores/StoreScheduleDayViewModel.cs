/*
 * Wraps one store opening-hours day, given directly or taken from a schedule day model, and
 * exposes display strings and a label style for it. Day names come from TextResourceHelpers in
 * full or inline form. Times are turned into DateTime values from their ticks so they can be
 * formatted with date format strings.
 */
using Food.Definitions.Models.Stores;
using Food.Resources;
using Food.Resources.Helpers;
using Microsoft.Maui.Controls;
using JalbeRa.Helpers;
using JalbeRa.ViewModels;
using System;

namespace Food.Application.ViewModels.Stores
{
    public class StoreScheduleDayViewModel : BaseViewModel
    {
        public StoreScheduleDayViewModel(DayOfWeek day, StoreScheduleModel.StoreScheduleDayModel model) : this(day, model.From, model.To)
        {
        }

        public StoreScheduleDayViewModel(DayOfWeek day, TimeSpan from, TimeSpan to)
        {
            Day = day;
            From = from;
            To = to;
        }

        public DayOfWeek Day { get; }
        public TimeSpan From { get; }
        public TimeSpan To { get; }

        public string DayLabel => TextResourceHelpers.DayOfWeek(Day, false);
        public string DayInlineLabel => TextResourceHelpers.DayOfWeek(Day, true);

        public string FromLabel => FormattedTime(From);
        public string ToLabel => FormattedTime(To);

        public string FromHourMinuteLabel => FormattedHourMinuteTime(From);
        public string ToHourMinuteLabel => FormattedHourMinuteTime(To);

        public Style TextStyle
        {
            get
            {
                StyleBuilder<Label> builder = new StyleBuilder<Label>(StaticStyle.BodySmall);
                // Only the entry matching today's local day of week gets FontRoboto500; every
                // other day gets FontRoboto400.
                builder[Label.FontFamilyProperty] = DateTime.Now.DayOfWeek == Day ? "FontRoboto500" : "FontRoboto400";
                return builder;
            }
        }

        private static string FormattedTime(TimeSpan value)
        {
            // The TimeSpan's ticks become a time on day one. For example, 9:00 has zero minutes
            // and uses the hour-only format, while 9:30 uses the full time format.
            DateTime date = new(value.Ticks);
            return date.ToString(value.Minutes == 0 ? GenericTextResource.DateFormat_HourOnly : GenericTextResource.DateFormat_Time, _translateService.DateFormatter);
        }

        private static string FormattedHourMinuteTime(TimeSpan value)
        {
            DateTime date = new(value.Ticks);
            return date.ToString("H:mm");
        }
    }
}
