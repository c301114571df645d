/*
 * Supplies this app's loading page and help button to shared code through IContentProvider. Each
 * property read builds a new instance.
 */
using Food.Valrolia.Components.Footer;
using Food.Valrolia.Pages.LoadingPage;
using Food.Pages;
using Food.Services;
using Food.Views.OffersViews.Footers;
using LoadingPage = Food.Valrolia.Pages.LoadingPage.LoadingPage;

namespace Food.Valrolia;

public class ContentProvider : IContentProvider
{
    public ILoadingPage LoadingPage => new LoadingPage();

    public BaseNeedHelpButton NeedHelpButton => new NeedHelpButton();
}
