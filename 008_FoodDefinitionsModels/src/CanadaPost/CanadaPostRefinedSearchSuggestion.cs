/*
 * Suggestion that can be refined further, adding a cursor position and a count of addresses parsed
 * from its description.
 */
using System.Text.RegularExpressions;

namespace Food.Definitions.Models.CanadaPost
{
    public class CanadaPostRefinedSearchSuggestion : CanadaPostSuggestion
    {
        /// <summary>
        /// Compiled once and shared by all instances.
        /// </summary>
        static readonly Regex AddressCountRegex = new Regex("- (\\d+) Addresses", RegexOptions.Compiled);

        public CanadaPostRefinedSearchSuggestion(
            string apiId,
            string displayText,
            string description,
            int cursorPosition)
            : base(apiId, displayText, description)
        {
            CursorPosition = cursorPosition;
        }

        public int CursorPosition { get; }

        public int GetAddressCount()
        {
            // "Elm St - 12 Addresses" yields 12; with no match the group value is empty, so
            // TryParse fails and 0 is returned, as it also is for numbers beyond int range.
            if (int.TryParse(AddressCountRegex.Match(Description).Groups[1].Value, out var count))
            {
                return count;
            }

            return 0;
        }
    }
}
