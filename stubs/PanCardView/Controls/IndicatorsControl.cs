// Stand-in for PanCardView's IndicatorsControl (the package is not served): MAUI's IndicatorView, drawn with
// ItemTemplate; it keeps the selected and unselected styles it is given.
using Microsoft.Maui.Controls;

namespace PanCardView.Controls;

public class IndicatorsControl : IndicatorView
{
    public static readonly BindableProperty SelectedIndicatorStyleProperty = BindableProperty.Create(
        nameof(SelectedIndicatorStyle), typeof(Style), typeof(IndicatorsControl), null);

    public static readonly BindableProperty UnselectedIndicatorStyleProperty = BindableProperty.Create(
        nameof(UnselectedIndicatorStyle), typeof(Style), typeof(IndicatorsControl), null);

    public Style? SelectedIndicatorStyle
    {
        get => (Style?)GetValue(SelectedIndicatorStyleProperty);
        set => SetValue(SelectedIndicatorStyleProperty, value);
    }

    public Style? UnselectedIndicatorStyle
    {
        get => (Style?)GetValue(UnselectedIndicatorStyleProperty);
        set => SetValue(UnselectedIndicatorStyleProperty, value);
    }

    public DataTemplate? ItemTemplate
    {
        get => IndicatorTemplate;
        set => IndicatorTemplate = value;
    }
}
