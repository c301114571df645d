/*
 * String conversions for identifiers and user text: case-style changes, accent stripping and
 * lenient number parsing that falls back through several cultures.
 */
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace JalbeRa.Definitions.Helpers;

public static class StringHelper
{
    /// <summary>
    /// A hyphen goes before an uppercase letter that follows a lowercase one or precedes one,
    /// except at the start or after a hyphen; e.g. HTTPServerError becomes http-server-error.
    /// </summary>
    public static string PascalToKebab(this string source)
    {
        return Regex.Replace(
            source,
            @"(?<!^)(?<!-)((?<=\p{Ll})\p{Lu}|\p{Lu}(?=\p{Ll}))",
            "-$1"
        ).ToLowerInvariant();
    }

    /// <summary>
    /// Does not change case: 'Café Noir' becomes 'Cafe-Noir'.
    /// </summary>
    public static string ToKebabCase(this string source)
    {
        return source.RemoveDiacritics()
            .Replace(' ', '-');
    }

    public static string RemoveDiacritics(this string source)
    {
        // Decomposition splits é into e plus a combining mark, which the loop drops; FormC then
        // recomposes the rest.
        var normalizedString = source.Normalize(NormalizationForm.FormD);
        var stringBuilder = new StringBuilder();

        foreach (var c in normalizedString)
        {
            var unicodeCategory = CharUnicodeInfo.GetUnicodeCategory(c);
            if (unicodeCategory != UnicodeCategory.NonSpacingMark)
            {
                stringBuilder.Append(c);
            }
        }

        return stringBuilder.ToString().Normalize(NormalizationForm.FormC);
    }

    /// <summary>
    /// Tries the current culture, then en-US, then invariant; unparsable or null input returns 0.
    /// </summary>
    public static double GetDouble(this string value)
    {
        if (!double.TryParse(value, NumberStyles.Any, CultureInfo.CurrentCulture, out var result) &&
            !double.TryParse(value, NumberStyles.Any, CultureInfo.GetCultureInfo("en-US"), out result) &&
            !double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out result))
        {
            result = 0;
        }
        return result;
    }

    /// <summary>
    /// Only lowercases inner capitals without inserting spaces, so HelloWorld becomes Helloworld;
    /// an empty string makes input[0] throw.
    /// </summary>
    public static string ConvertPascalToSentenceCase(this string input)
    {
        StringBuilder sb = new StringBuilder();
        sb.Append(input[0]); // Append the first character in its original case
        for (int i = 1; i < input.Length; i++)
        {
            if (char.IsUpper(input[i]))
            {
                sb.Append(input[i].ToString().ToLower()); // Convert inner capital letters to lower case
            }
            else
            {
                sb.Append(input[i]); // Append other characters as they are
            }
        }
        return sb.ToString();
    }
}
