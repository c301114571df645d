/*
 * Builds a bottom menu whose tabs are chosen by loyalty program. Every tab's Clicked event goes to
 * the one BottomMenuTab_Clicked handler, and the program decides which tabs are added and at which
 * index.
 */
using Food.Components.BottomMenu;
using Food.Definitions.Enums;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;

namespace Food.Valrolia.Components.BottomMenu
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class BottomMenu : Food.Components.BottomMenu.BottomMenu
    {
        private readonly OffersTab OffersTab;
        private readonly FlyerTab FlyerTab;
        private readonly AislesTab AislesTab;
        private readonly QuickShopTab QuickShopTab;
        private readonly AccountTab AccountTab;
        
        public BottomMenu(LoyaltyProgramEnum loyaltyProgram)
        {
            OffersTab = new OffersTab();
            FlyerTab = new FlyerTab();
            AislesTab = new AislesTab();
            QuickShopTab = new QuickShopTab();
            AccountTab = new AccountTab();

            InitializeComponent();
            
            // Handlers are attached to all five tabs, including the two that may never be added.
            OffersTab.Clicked += BottomMenuTab_Clicked;
            FlyerTab.Clicked += BottomMenuTab_Clicked;
            AislesTab.Clicked += BottomMenuTab_Clicked;
            QuickShopTab.Clicked += BottomMenuTab_Clicked;
            AccountTab.Clicked += BottomMenuTab_Clicked;
            
            this.Add(OffersTab, 0);
            this.Add(FlyerTab, 1);
            
            // WRewards gets three tabs (Offers, Flyer, Account), with Account at index 2 so the
            // indices stay contiguous. Every other program gets all five, numbered 0 to 4.
            if (loyaltyProgram != LoyaltyProgramEnum.WRewards)
            {
                this.Add(AislesTab, 2);
                this.Add(QuickShopTab, 3);
                this.Add(AccountTab, 4);
            }
            else
            {
                this.Add(AccountTab, 2);
            }
        }

        /// <summary>
        /// OffersTab is added at index 0 in both branches, so it is the first tab either way.
        /// </summary>
        public override BottomMenuTab FirstTab => OffersTab;
    }
}
