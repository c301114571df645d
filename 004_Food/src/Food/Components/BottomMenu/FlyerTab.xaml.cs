/*
 * Ties the bottom menu's flyer tab to the Flyer navigation stack and hands its XAML grid and
 * button to the BottomMenuTab base.
 */
using Food.Definitions.Enums;
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Components.BottomMenu;

public partial class FlyerTab : BottomMenuTab
{
	public override NavigationStackEnum NavigationStack => NavigationStackEnum.Flyer;
    protected override Grid TabContainer => FlyerTabContainer;
    protected override CustomButton Button => FlyerButton;

    public FlyerTab()
	{
		InitializeComponent();
	}
}
