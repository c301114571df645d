/*
 * Builds four text rows, interlaces them with separators, and sets the result as a
 * PerforatedPaperList's inner content inside a scroll view.
 */
using Food.Components;
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.FeaturePages;

/// <summary>
/// Feature gallery: a perforated-paper list of a few rows, separators between them.
/// </summary>
public class PerforatedPaperListPage : CustomContentPage
{
    public PerforatedPaperListPage()
    {
        Title = "Perforated paper";
        BackgroundColor = StaticResource.LightBackgroundColor;

        // The cast types the sequence as IEnumerable<View> for InterlaceWithSeparators; Range(1,
        // 4) gives Row 1 to Row 4.
        var rows = Enumerable.Range(1, 4).Select(i => (View)new Label
        {
            Padding = new Thickness(16),
            Style = StaticStyle.BodyRegular,
            Text = $"Row {i}",
        });
        var rowsLayout = new VerticalStackLayout();
        foreach (var view in PerforatedPaperList.InterlaceWithSeparators(rows))
            rowsLayout.Children.Add(view);

        Content = new CustomScrollView
        {
            Content = new PerforatedPaperList { Margin = new Thickness(16), InnerContent = rowsLayout },
        };
    }
}
