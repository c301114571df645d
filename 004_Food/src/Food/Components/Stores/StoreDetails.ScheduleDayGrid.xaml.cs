/*
 * Builds the item template for one store schedule day: three labels show a day's name, opening
 * time and closing time side by side in one row. Their text and style come from bindings to the
 * item's StoreScheduleDayViewModel.
 */
using Food.Application.ViewModels.Stores;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;
using Grid = Microsoft.Maui.Controls.Grid;
using GridLength = Microsoft.Maui.GridLength;
using Label = Microsoft.Maui.Controls.Label;

namespace Food.Components.Stores;

public partial class StoreDetails : CustomContentView
{
    static DataTemplate CreateScheduleDayTemplate()
    {
        // The factory runs each time the template is inflated, so every day item gets its own
        // labels and grid.
        return new DataTemplate(() =>
        {
            Label dayLabel = new();
            // The typed lambda bindings resolve against each item's BindingContext, a
            // StoreScheduleDayViewModel.
            dayLabel.SetBinding(VisualElement.StyleProperty, static (StoreScheduleDayViewModel day) => day.TextStyle);
            dayLabel.SetBinding(Label.TextProperty, static (StoreScheduleDayViewModel day) => day.DayLabel);

            Label fromLabel = new();
            fromLabel.SetBinding(VisualElement.StyleProperty, static (StoreScheduleDayViewModel day) => day.TextStyle);
            fromLabel.SetBinding(Label.TextProperty, static (StoreScheduleDayViewModel day) => day.FromLabel);

            Label toLabel = new();
            toLabel.SetBinding(Label.TextProperty, static (StoreScheduleDayViewModel day) => day.ToLabel);

            // Auto columns size to their content, and each row has its own grid, so column widths
            // can differ between rows.
            Grid grid = new()
            {
                ColumnDefinitions =
                {
                    new ColumnDefinition(GridLength.Auto),
                    new ColumnDefinition(GridLength.Auto),
                    new ColumnDefinition(GridLength.Auto)
                }
            };

            // With only a column given, each label goes into row 0.
            grid.Add(dayLabel, 0);
            grid.Add(fromLabel, 1);
            grid.Add(toLabel, 2);

            return grid;
        });
    }
}
