/*
 * A purple aisle button whose content is a centred white label bound to its own FormattedAmount.
 * Each time the button appears, it reads the user's points worth from the user cache into Amount
 * and FormattedAmount. Both start at 0 and null.
 */
using Food.Application.Caches;
using Food.Resources;

namespace Food.Views.OffersViews;

/// <summary>
/// The rewards aisle button of an IxviNia member: the worth of the points, shown in its frame.
/// </summary>
public class AisleButton_IxviNiaRewards : AisleButton
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    public static readonly BindableProperty AmountProperty = BindableProperty.Create(
        nameof(Amount), typeof(decimal), typeof(AisleButton_IxviNiaRewards), 0m);

    public static readonly BindableProperty FormattedAmountProperty = BindableProperty.Create(
        nameof(FormattedAmount), typeof(string), typeof(AisleButton_IxviNiaRewards), null);

    public AisleButton_IxviNiaRewards()
    {
        Text = OffersTextResource.AisleButton_Dortevik_MyRewards;
        FrameBackgroundColor = StaticResource.PrimaryPurpleColor;
        FrameBorderColor = Colors.Transparent;

        // InputTransparent lets taps on the amount pass through to the button beneath.
        var amount = new Label
        {
            FontSize = 20,
            TextColor = StaticResource.WhiteColor,
            HorizontalOptions = LayoutOptions.Center,
            VerticalOptions = LayoutOptions.Center,
            InputTransparent = true,
        };
        // The source is the button itself, not its binding context, so the label follows
        // FormattedAmount whatever context the button is given.
        amount.SetBinding(Label.TextProperty, new Binding(nameof(FormattedAmount), source: this));
        ButtonContent = amount;
    }

    public decimal Amount
    {
        get => (decimal)GetValue(AmountProperty);
        set => SetValue(AmountProperty, value);
    }

    public string FormattedAmount
    {
        get => (string)GetValue(FormattedAmountProperty);
        set => SetValue(FormattedAmountProperty, value);
    }

    protected override Task OnCustomAppearing()
    {
        var worth = _userCache.User?.DortevikPointsTotalWorth;
        // With no user or no worth, Amount becomes 0 and FormattedAmount null, which leaves the
        // label empty. Otherwise the worth is converted to decimal with an explicit cast.
        Amount = (decimal)(worth ?? decimal.Zero);
        FormattedAmount = worth?.FormattedValue;
        return Task.CompletedTask;
    }
}
