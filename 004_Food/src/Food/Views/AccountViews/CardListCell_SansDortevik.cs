using Food.Resources;

namespace Food.Views.AccountViews;

/// <summary>
/// One card of the SansDortevik card list: its number and when it was activated (the cell's binding context is
/// the card).
/// </summary>
public class CardListCell_SansDortevik : ContentView
{
    public CardListCell_SansDortevik()
    {
        var number = new Label { Style = StaticStyle.BodyMedium };
        number.SetBinding(Label.TextProperty, "FormattedNumber");
        var activation = new Label { Style = StaticStyle.BodySmall, TextColor = StaticResource.GrayTextColor };
        activation.SetBinding(Label.TextProperty, new Binding("ActivationDate", stringFormat: AccountTextResource.ManageMyCard_SansDortevik_ActivationDate + " {0:d}"));

        Content = new VerticalStackLayout
        {
            Padding = new Thickness(0, 12),
            Spacing = 4,
            Children =
            {
                new Label { Style = StaticStyle.BodySmall, Text = AccountTextResource.ManageMyCard_SansDortevik_CardNumber, TextColor = StaticResource.GrayTextColor },
                number,
                activation,
            },
        };
    }
}
