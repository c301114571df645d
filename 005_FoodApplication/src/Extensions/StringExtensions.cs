using Food.Application.ViewModels.Products;
using System;
using System.Linq;

namespace Food.Application.Extensions;

public static class StringExtensions
{
    /// <summary>
    /// Converts a four character long string of digits in the format '0804' to a TimeSpan struct defaulting the seconds to 00.
    /// </summary>
    public static TimeSpan ToTimeSpan(this string timeSpan)
        => new TimeSpan(int.Parse(timeSpan.Substring(0, 2)), int.Parse(timeSpan.Substring(2, 2)), 0);

    /// <summary>
    /// Checks if a string is alphanumeric.
    /// </summary>
    public static bool IsAlphanumeric(this string str)
    {
        // Empty or null counts as valid here so that emptiness is left to the required rule.
        if (string.IsNullOrEmpty(str))
        {
            return true;
        }

       return str.ToCharArray().All(x =>
              char.IsLetterOrDigit(x) || char.IsWhiteSpace(x) || x == '-');
    }
}
