/*
 * Ties the Aisles bottom-menu tab to the Aisles navigation stack and hands its XAML-defined grid
 * and button to the base tab through overrides.
 */
using Food.Definitions.Enums;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Components.BottomMenu;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class AislesTab : BottomMenuTab
{
    public override NavigationStackEnum NavigationStack =>
        NavigationStackEnum.Aisles;

    protected override Grid TabContainer => AislesTabContainer;

    protected override CustomButton Button => AislesButton;

    /// <summary>
    /// InitializeComponent builds the XAML, so AislesTabContainer and AislesButton are not set
    /// before it runs.
    /// </summary>
    public AislesTab() => InitializeComponent();
}
