/*
 * Builds a bottom drawer whose scrolling stack holds a title, five text lines and a closing
 * button. The constructor's flag picks both the title and the lines: redemption text when true,
 * the earning benefits otherwise. The flag is then kept in a read-only property.
 */
using Food.Components;
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Views.AccountViews;

/// <summary>
/// The benefits of the Dortevik program: how points are earned and, when asked (showHowToRedeem), how they are
/// exchanged; the "got it" button closes it.
/// </summary>
public class BenefitsDrawer_Dortevik : BottomDrawer
{
    public BenefitsDrawer_Dortevik(bool showHowToRedeem)
    {
        ShowHowToRedeem = showHowToRedeem;

        var content = new VerticalStackLayout { Padding = new Thickness(24), Spacing = 12 };
        content.Children.Add(new Label { Style = StaticStyle.H4Label, Text = showHowToRedeem ? OffersTextResource.BenefitsDrawer_Dortevik_HowToRedeemTitle : OffersTextResource.BenefitsDrawer_Dortevik_DiscoverBenefitsTitle });

        // Each branch holds exactly five resource strings, each shown in order as its own small
        // body label. The redeem branch starts with the exchange lines, and the other branch ends
        // with the accumulate lines.
        string[] lines = showHowToRedeem
            ? [OffersTextResource.BenefitsDrawer_Dortevik_EchangePoints, OffersTextResource.BenefitsDrawer_Dortevik_EchangePointsDetail,
               OffersTextResource.BenefitsDrawer_Dortevik_ReadeamReason1, OffersTextResource.BenefitsDrawer_Dortevik_ReadeamReason2,
               OffersTextResource.BenefitsDrawer_Dortevik_ReadeamReason3]
            : [OffersTextResource.BenefitsDrawer_Dortevik_Benefit1, OffersTextResource.BenefitsDrawer_Dortevik_Benefit2,
               OffersTextResource.BenefitsDrawer_Dortevik_Benefit3, OffersTextResource.BenefitsDrawer_Dortevik_AccumulatePoints,
               OffersTextResource.BenefitsDrawer_Dortevik_AccumulatePointsDetail];
        foreach (var line in lines)
            content.Children.Add(new Label { Style = StaticStyle.BodySmall, Text = line });

        var gotIt = new CustomButton { Style = StaticStyle.MediumPrimaryButtonLight, Text = OffersTextResource.BenefitsDrawer_Dortevik_GotIt };
        // Unlike the dashboard buttons, this tap takes no lock; it only wraps CloseAsync in
        // HandleExceptionAsync.
        gotIt.Clicked += async (_, _) => await HandleExceptionAsync(CloseAsync);
        content.Children.Add(gotIt);

        // The stack sits in a scroll view so the text can scroll when it is taller than the
        // drawer.
        InnerContent = new CustomScrollView { Content = content };
    }

    public bool ShowHowToRedeem { get; }
}
