/*
 * Receives a weekly store schedule as opening and closing hour strings for each day, and converts
 * them into TimeSpans for the business model.
 */
using System.Globalization;
using Food.Definitions.Models.Stores;

namespace Food.Gateway.APIClient.Models.Stores;

public class StoreScheduleApiModel
{
    public string? ScheduleId { get; set; }
    public string? MondayFrom { get; set; }
    public string? MondayTo { get; set; }
    public string? TuesdayFrom { get; set; }
    public string? TuesdayTo { get; set; }
    public string? WednesdayFrom { get; set; }
    public string? WednesdayTo { get; set; }
    public string? ThursdayFrom { get; set; }
    public string? ThursdayTo { get; set; }
    public string? FridayFrom { get; set; }
    public string? FridayTo { get; set; }
    public string? SaturdayFrom { get; set; }
    public string? SaturdayTo { get; set; }
    public string? SundayFrom { get; set; }
    public string? SundayTo { get; set; }

    /// <summary>
    /// All fourteen hours are parsed, so a single null or malformed value on any day throws and no
    /// schedule is produced.
    /// </summary>
    public StoreScheduleModel ToBusiness() => new(ScheduleId,
        ParseTime(MondayFrom),
        ParseTime(MondayTo),
        ParseTime(TuesdayFrom),
        ParseTime(TuesdayTo),
        ParseTime(WednesdayFrom),
        ParseTime(WednesdayTo),
        ParseTime(ThursdayFrom),
        ParseTime(ThursdayTo),
        ParseTime(FridayFrom),
        ParseTime(FridayTo),
        ParseTime(SaturdayFrom),
        ParseTime(SaturdayTo),
        ParseTime(SundayFrom),
        ParseTime(SundayTo)
    );

    /// <summary>
    /// Requires exact hh:mm text in 24-hour form. For example, "07:30" gives 7 hours 30 minutes,
    /// while "7:30 PM" throws FormatException and null throws ArgumentNullException. Only the
    /// time-of-day part of the parsed date is kept.
    /// </summary>
    private static TimeSpan ParseTime(string? value) =>
        DateTime.ParseExact(value!, "HH:mm", CultureInfo.InvariantCulture,
            DateTimeStyles.AssumeLocal).TimeOfDay;
}
