/*
 * Builds, in code, the view for one day of a store's schedule: a row holding the day name and an
 * opening-hours text. Every binding reads a StoreScheduleDayViewModel, so the row shows data only
 * once that view model is its binding context.
 */
using Food.Application.ViewModels.Stores;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Layouts;
using JalbeRa.Controls;

namespace Food.Components.Stores;

public partial class StoreDetails : CustomContentView
{
    private sealed class ScheduleDayTemplate
    {
        internal object LoadDataTemplate()
        {
            var dayLabel = new Label();
            dayLabel.SetBinding(VisualElement.StyleProperty, static (StoreScheduleDayViewModel day) => day.TextStyle);
            dayLabel.SetBinding(Label.TextProperty, static (StoreScheduleDayViewModel day) => day.DayLabel);

            var fromSpan = new Span();
            fromSpan.SetBinding(Span.TextProperty, static (StoreScheduleDayViewModel day) => day.FromLabel);

            var separatorSpan = new Span { Text = " - " };

            var toSpan = new Span();
            toSpan.SetBinding(Span.TextProperty, static (StoreScheduleDayViewModel day) => day.ToLabel);

            // Joins the three spans into one text, so a FromLabel of "9:00" and a ToLabel of
            // "17:00" show as "9:00 - 17:00".
            var hours = new FormattedString();
            hours.Spans.Add(fromSpan);
            hours.Spans.Add(separatorSpan);
            hours.Spans.Add(toSpan);

            var hoursLabel = new Label();
            // Binds the same TextStyle as the day label so both labels look alike.
            hoursLabel.SetBinding(VisualElement.StyleProperty, static (StoreScheduleDayViewModel day) => day.TextStyle);
            hoursLabel.FormattedText = hours;

            // SpaceAround places equal space around each of the two labels along the row.
            var layout = new FlexLayout
            {
                JustifyContent = FlexJustify.SpaceAround
            };
            layout.Children.Add(dayLabel);
            layout.Children.Add(hoursLabel);

            // Each call builds a new tree, so every schedule day gets its own elements and
            // bindings.
            return layout;
        }
    }
}
