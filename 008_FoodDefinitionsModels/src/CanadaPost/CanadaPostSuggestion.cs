/*
 * Abstract base for address suggestions, holding the API id, the shown text and a description; the
 * debugger shows each one by its DisplayText.
 */
using System.Diagnostics;

namespace Food.Definitions.Models.CanadaPost
{
    [DebuggerDisplay("{DisplayText}")]
    public abstract class CanadaPostSuggestion
    {
        public CanadaPostSuggestion(
            string apiId,
            string displayText,
            string description)
        {
            ApiId = apiId;
            DisplayText = displayText;
            Description = description;
        }

        public string ApiId { get; }
        public string DisplayText { get; }
        public string Description { get; }
    }
}
