/*
 * Ties a bottom-menu tab to the QuickShop navigation stack, giving its base class the grid and
 * button declared in XAML.
 */
using System.Runtime.CompilerServices;
using Food.Application;
using Food.Definitions.Enums;
using Food.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa;

namespace Food.Components.BottomMenu
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class QuickShopTab : BottomMenuTab
    {
        public override NavigationStackEnum NavigationStack => NavigationStackEnum.QuickShop;

        protected override Grid TabContainer => QuickShopTabContainer;

        protected override JalbeRa.Controls.CustomButton Button => QuickShopButton;

        public QuickShopTab()
        {
            // Builds the XAML elements, so the TabContainer and Button overrides return null until
            // this runs.
            InitializeComponent();
        }
    }
}
