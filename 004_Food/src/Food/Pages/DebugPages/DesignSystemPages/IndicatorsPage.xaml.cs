/*
 * Two buttons each move the single "active" highlight along a row of five indicators, one round
 * and one square, wrapping from the last back to the first.
 */
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;

namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class IndicatorsPage
{
public IndicatorsPage()
    {
        InitializeComponent();
        BindingContext = this;
    }

    /// <summary>
    /// Built fresh on each access from the named page controls, in the order they step through.
    /// </summary>
    Indicator[] RoundIndicators
        => [
            indicator1,
        indicator2,
        indicator3,
        indicator4,
        indicator5
        ];

Indicator[] SquareIndicators
        => [
            indicator21,
        indicator22,
        indicator23,
        indicator24,
        indicator25
        ];

private void NextRoundColorHighlightButton_Clicked(object sender, EventArgs e)
        => Next(RoundIndicators);

    private void NextSquareColorHighlightButton_Clicked(object sender, EventArgs e)
        => Next(SquareIndicators);

    void Next(Indicator[] indicators)
    {
        // At least one indicator must already be active, or First throws.
        var selectedIndicator = indicators.First(x => x.IsActive);
        selectedIndicator.IsActive = false;

        var currentIndex = indicators.IndexOf(selectedIndicator);
        // The modulo wraps the highlight around, e.g. active at index 4 of 5 gives (4+1)%5 = 0, so
        // the first becomes active.
        indicators[(currentIndex + 1) % indicators.Length].IsActive = true;
    }
}
