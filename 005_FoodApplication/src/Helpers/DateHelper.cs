/*
 * Supplies the current date and time through replaceable delegates, so Today and Now can be pinned
 * to fixed values and later restored. The tax-year default and the IsToday and IsTomorrow checks
 * build on Today. The class also packs dates into compact integers and parses fixed formats with
 * the invariant culture.
 */
using System;
using System.Globalization;

namespace Food.Application.Helpers
{
    public static class DateHelper
    {
        #region Private Static Fields

        /// <summary>
        /// Static and shared by every caller; ChangeTodayValue replaces it with a constant until
        /// ResetTodayFunc restores the clock.
        /// </summary>
        private static Func<DateTime> _today = () => DateTime.Today;
        private static Func<DateTime> _now = () => DateTime.Now;

        #endregion Private Static Fields

        #region Public Static Properties

        public static DateTime Today => _today();
        public static DateTime Now => _now();

        public static DateTime MinimumDate => new DateTime(1900, 1, 1);

        #endregion Public Static Properties

        #region Public Static Methods

        public static void ResetTodayFunc() => _today = () => DateTime.Today;

        public static void ChangeTodayValue(DateTime newToday) => _today = () => newToday;

        public static void ResetNowFunc() => _now = () => DateTime.Now;

        public static void ChangeNowValue(DateTime newNow) => _now = () => newNow;

        /// <summary>
        /// The year before Today's year, e.g. 2023 when Today falls in 2024, including a pinned
        /// Today.
        /// </summary>
        public static int GetDefaultTaxReportYear()
            => Today.Year - 1;

        public static DateTime GetYearStart(int year)
            => new DateTime(year, 1, 1);

        public static DateTime GetYearEnd(int year)
            => new DateTime(year, 12, 31);

        /// <summary>
        /// Packs the date as yyyyMMdd digits, e.g. 2023-07-04 gives 20230704; the time of day is
        /// ignored.
        /// </summary>
        public static int GetDatePart(DateTime date)
            => (date.Year * 10000) + (date.Month * 100) + date.Day;

        /// <summary>
        /// Packs hour and minute as HHmm digits, e.g. 09:05 gives 905, so the leading zero is lost.
        /// </summary>
        public static int GetHourPart(DateTime date)
            => (date.Hour * 100) + date.Minute;

        /// <summary>
        /// Parses the specified date in the "yyyyMMdd" format.
        /// </summary>
        public static DateTime ParseDate(string date)
            => DateTime.ParseExact(date, "yyyyMMdd", CultureInfo.InvariantCulture);

        /// <summary>
        /// Null, empty or whitespace input gives null; anything else must match the format exactly,
        /// or ParseExact throws FormatException.
        /// </summary>
        public static DateTime? ParseNullableDate(string date, string format = "yyyy-MM-dd")
        {
            if (string.IsNullOrWhiteSpace(date))
                return null;

            return DateTime.ParseExact(date, format, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Only the time of day is kept, e.g. "0830" gives 08:30.
        /// </summary>
        public static TimeSpan ParseHour(string hour, string hourFormat = "HHmm")
            => DateTime.ParseExact(hour, hourFormat, CultureInfo.InvariantCulture).TimeOfDay;

        public static bool IsToday(DateTime date)
            => Today == date.Date;

        public static bool IsTomorrow(DateTime date)
            => Today.AddDays(1) == date.Date;

        #endregion Public Static Methods
    }
}
