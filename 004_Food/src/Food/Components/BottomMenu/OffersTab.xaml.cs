/*
 * Ties the offers bottom-menu tab to its XAML-defined container and button, and identifies it with
 * the Offers navigation stack.
 */
using Food.Definitions.Enums;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using TabButton = JalbeRa.Controls.CustomButton;

namespace Food.Components.BottomMenu;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class OffersTab : BottomMenuTab
{
    public override NavigationStackEnum NavigationStack => NavigationStackEnum.Offers;

    protected override Grid TabContainer => this.OffersTabContainer;

    protected override TabButton Button => this.OffersButton;

    public OffersTab()
    {
        // OffersTabContainer and OffersButton are only assigned here, so the overridden properties
        // return null until this has run.
        this.InitializeComponent();
    }
}
