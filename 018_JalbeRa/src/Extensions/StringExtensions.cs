using System.Text.RegularExpressions;

namespace JalbeRa.Extensions;

public static class StringExtensions
{
    /// <summary>
    /// Cuts a text longer than maxLength to maxLength characters, the last being an ellipsis, e.g.
    /// "abcdef" with 4 gives "abc…". A shorter text or null is returned as it is.
    /// </summary>
    public static string TruncateWithEllipsis(this string text, int maxLength = 100)
        => text is null || text.Length <= maxLength ? text : text[..Math.Max(0, maxLength - 1)] + "…";

    /// <summary>
    /// Joins the lines of a text with spaces, e.g. a script written over several lines.
    /// </summary>
    public static string ToSingleLine(this string text)
        => text is null ? null : Regex.Replace(text, @"\r\n?|\n", " ");

    /// <summary>
    /// Keeps only the digits, e.g. "(514) 555-0199" gives "5145550199".
    /// </summary>
    public static string DigitsOnly(this string text)
        => text is null ? null : new string(text.Where(char.IsDigit).ToArray());
}
