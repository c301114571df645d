/*
 * Receives one day's schedule as open and close hour strings plus flags, and converts the hours
 * with the same hh:mm rule as the weekly schedule.
 */
using System.Globalization;
using Food.Definitions.Models.Stores;

namespace Food.Gateway.APIClient.Models.Stores;

public class StoreSpecialScheduleApiModel
{
    public DateTime Date { get; set; }
    public string? HourFrom { get; set; }
    public string? HourTo { get; set; }
    public bool OpenDay { get; set; }
    public bool Special { get; set; }
    public bool Today { get; set; }

    /// <summary>
    /// Both hours are parsed whatever OpenDay says, so each must be hh:mm text or the mapping
    /// throws.
    /// </summary>
    public StoreSpecialScheduleModel ToBusiness() => new(Date, ParseTime(HourFrom), ParseTime(HourTo), OpenDay,
        Special, Today);

    private static TimeSpan ParseTime(string? value) =>
        DateTime.ParseExact(value!, "HH:mm", CultureInfo.InvariantCulture,
            DateTimeStyles.AssumeLocal).TimeOfDay;
}
