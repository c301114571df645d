/*
 * Builds the tab row with each tab in its own column, in array order, wiring every tab's Clicked
 * to the inherited BottomMenuTab_Clicked handler.
 */
using Food.Components.BottomMenu;
using Food.Definitions.Enums;

namespace Food.BranoZo.Components.BottomMenu;

/// <summary>
/// BranoZo's bottom menu: the five tabs, Offers first.
/// </summary>
public class BottomMenu : Food.Components.BottomMenu.BottomMenu
{
    /// <summary>
    /// Kept in a field so FirstTab returns the same instance placed in column 0.
    /// </summary>
    private readonly OffersTab OffersTab = new();

    public BottomMenu(LoyaltyProgramEnum loyaltyProgram)
    {
        AutomationId = "BottomMenu";
        VerticalOptions = LayoutOptions.End;

        BottomMenuTab[] tabs = [OffersTab, new FlyerTab(), new AislesTab(), new QuickShopTab(), new AccountTab()];
        for (var column = 0; column < tabs.Length; column++)
        {
            tabs[column].Clicked += BottomMenuTab_Clicked;
            this.Add(tabs[column], column);
        }
    }

    public override BottomMenuTab FirstTab => OffersTab;
}
