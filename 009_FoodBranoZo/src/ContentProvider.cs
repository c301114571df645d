/*
 * Supplies this banner's loading page, need-help button and bottom menu to shared code that asks
 * IContentProvider for them. Each property read or call builds a new instance.
 */
using Food.Components.BottomMenu;
using Food.Definitions.Enums;
using Food.BranoZo.Components.BottomMenu;
using Food.BranoZo.Components.Footer;
using Food.BranoZo.Pages.LoadingPage;
using Food.Pages;
using Food.Services;
using Food.Views.OffersViews.Footers;
using BottomMenu = Food.BranoZo.Components.BottomMenu.BottomMenu;
using LoadingPage = Food.BranoZo.Pages.LoadingPage.LoadingPage;

namespace Food.BranoZo;

public class ContentProvider : IContentProvider
{
    public ILoadingPage LoadingPage => new LoadingPage();
    public BaseNeedHelpButton NeedHelpButton => new NeedHelpButton();

    public IBottomMenu GetBottomMenu(LoyaltyProgramEnum loyaltyProgram) => new BottomMenu(loyaltyProgram);
}
