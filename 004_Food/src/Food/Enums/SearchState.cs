/*
 * Whether search is waiting for input or showing suggestions.
 */
namespace Food.Enums
{
    public enum SearchState
    {
        WaitingForInput,
        ShowSuggestions
    }
}
