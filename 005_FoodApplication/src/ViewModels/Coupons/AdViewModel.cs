/*
 * Wraps an ad model for binding, keeping the image source, link and title read once at
 * construction.
 */
using Food.Definitions.Models.Ads;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Coupons
{
    public class AdViewModel : BaseViewModel
    {
        #region Constructors

        public AdViewModel(AdModel model)
        {
            ImageSource = model.ImageSource;
            Link = model.Link;
            Title = model.Title;
        }

        #endregion

        #region Public Properties

        public Uri ImageSource { get; }

        public Uri Link { get; }

        public string Title { get; }

        #endregion
    }
}
