/*
 * Tests whether two dates are at most a given number of years apart, in either order.
 */
using System;

namespace Food.Application.Extensions
{
    public static class DateTimeExtensions
    {
        public static bool IsEqualOrLessThanAYearAgo(this DateTime firstDate, DateTime secondDate)
            => firstDate.IsEqualOrLessThanYearsAgo(secondDate, 1);

        /// <summary>
        /// Times are dropped and the earlier date is moved forward, e.g. 2020-03-01 against
        /// 2021-03-01 with one year gives true, but against 2021-03-02 gives false.
        /// </summary>
        public static bool IsEqualOrLessThanYearsAgo(this DateTime firstDate, DateTime secondDate, int numberOfYears)
            => firstDate <= secondDate
            ? firstDate.Date.AddYears(numberOfYears) >= secondDate.Date
            : secondDate.Date.AddYears(numberOfYears) >= firstDate.Date;
    }
}
