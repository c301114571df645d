/*
 * Formats a time of day as short display text. Midnight and noon use resource strings, and any
 * other time uses a clock format chosen by the current translation language.
 */
using Food.Resources;
using JalbeRa.Resources.TranslateService;
using System;
using static Microsoft.Maui.Controls.DependencyService;

namespace Food.Application.Extensions;

public static class TimeSpanExtensions
{
    #region Private properties

    private static ITranslateService _translateService => Get<ITranslateService>();

    #endregion Private properties

    #region Public Methods
    public static string ToShortTime(this TimeSpan timeSpan)
    {
        // 24:00, 00:00 and 23:59 all show as midnight; a value carrying seconds, such as 23:59:30,
        // does not match any of the three.
        if (timeSpan == new TimeSpan(24, 0, 0) || timeSpan == new TimeSpan(0, 0, 0) || timeSpan == new TimeSpan(23, 59, 0))
        {
            return GenericTextResource.Midnight;
        }
        else if (timeSpan == new TimeSpan(12, 0, 0))
        {
            return GenericTextResource.Noon;
        }
        else
        {
            // French gives 24-hour text such as "9 h" or "14 h 05", with no minutes shown on the
            // hour.
            if (_translateService.Language.TwoLetterISOLanguageName == "fr")
            {
                if (timeSpan.Minutes <= 0)
                {
                    return $@"{timeSpan:h\ \h}";
                }
                else
                {
                    return $@"{timeSpan:h\ \h\ mm}";
                }
            }

            // Other languages add the span to DateTime's default value so the 12-hour "h" and the
            // "tt" designator apply, e.g. 14:05 becomes "2:05 PM" in a culture using PM.
            var today = default(DateTime);
            var dt = today.Add(timeSpan);

            return $@"{dt:h\:mm\ tt}";
        }

    }
    #endregion Public Methods
}
