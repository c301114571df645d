/*
 * Mutable value type of three nullable strings; each copy changes independently.
 */
namespace Food.Views.AccountViews;
public struct ConditionsParagraph
{
    public string? Title { get; set; }
    public string? ParagraphNumber { get; set; }
    public string? Content { get; set; }
}
