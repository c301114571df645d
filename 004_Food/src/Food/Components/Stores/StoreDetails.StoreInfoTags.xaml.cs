/*
 * Renders a store's services as category tags. Setting Store clears the tag layout. A null value,
 * or one that is not a StoreInfoViewModel, hides the view. Otherwise one bordered label is added
 * per service category, ordered by category key, and the view is shown.
 */
using Food.Application.ViewModels.Stores;
using Food.Resources;
using Microsoft.Maui.Controls.Shapes;
using JalbeRa.Controls;

namespace Food.Components.Stores;

public partial class StoreDetails : CustomContentView
{
    public static readonly BindableProperty StoreProperty = BindableProperty.Create(
        nameof(Store),
        typeof(StoreInfoViewModel),
        typeof(StoreDetails),
        default(StoreInfoViewModel),
        propertyChanging: OnPropertyChanging,
        propertyChanged: OnPropertyChanged
    );

    public StoreDetails() => InitializeComponent();

    /// <summary>
    /// Does nothing; only the changed callback rebuilds the tags.
    /// </summary>
    private static void OnPropertyChanging(BindableObject bindable, object oldValue, object newValue) { }

    private static void OnPropertyChanged(BindableObject bindable, object oldValue, object newValue)
    {
        if (bindable is not StoreDetails storeDetails)
        {
            return;
        }

        // Cleared before the type check so stale tags never survive a change, including a change
        // to null.
        storeDetails.ServicesWrapLayout.Children.Clear();

        if (newValue is not StoreInfoViewModel storeInfoViewModel)
        {
            storeDetails.IsVisible = false;
            return;
        }

        // Grouping gives one tag per category, not one per service: services in categories 2, 1
        // and 2 produce two tags, with category 1 first.
        foreach (IEnumerable<StoreServiceViewModel> group in storeInfoViewModel.Services.GroupBy(x => x.Category).OrderBy(x => x.Key))
        {
            (string name, bool isKnown) = group.FirstOrDefault(x => x != null).Strim(model => model.Title);

            // The label text is the first non-null service's Title passed through Strim. When
            // isKnown is true the tag has a blue border and orange text; when false, both border
            // and text are gold.
            storeDetails.ServicesWrapLayout.Children.Add(
                new Border
                {
                    StrokeShape = new Rectangle(),
                    Stroke = isKnown ? Color.FromArgb("#b5e9fa") : Colors.Gold,
                    StrokeThickness = 0.8,
                    Padding = new Thickness(8, 2),
                    Margin = new Thickness(0, 8, 8, 0),
                    Content = new Label
                    {
                        FontFamily = StaticResource.ClassicFont,
                        TextColor = isKnown ? Color.FromArgb("#ff7c00") : Colors.Gold,
                        Text = name.ToUpper()
                    }
                });
        }

        storeDetails.IsVisible = true;
    }

    public StoreInfoViewModel Store { get => (StoreInfoViewModel)GetValue(StoreProperty); set => SetValue(StoreProperty, value); }
}
