/*
 * Parses an API date string into a nullable DateTime; null, blank and the exact all-zero minimum
 * timestamp all mean no date.
 */
using System;

namespace Food.Gateway.APIClient.Models
{
    public static class ApiDateTimeExtensions
    {
        public static DateTime? ToValroliaDateTime(this string value)
        {
            return value switch
            {
                var str when str == null => null,
                "0001-01-01T00:00:00" => null,
                var _ when !string.IsNullOrWhiteSpace(value) => DateTime.Parse(value),
                _ => null,
            };
        }
    }
}
