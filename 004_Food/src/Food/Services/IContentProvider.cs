/*
 * Supplies the loading page and the need-help button as one contract.
 */
using Food.Pages;
using Food.Views.OffersViews.Footers;

namespace Food.Services
{
        public interface IContentProvider
        {
            ILoadingPage LoadingPage { get; }

            BaseNeedHelpButton NeedHelpButton { get; }
        }
}
