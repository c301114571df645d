/*
 * On appearing, this records a page view for the loyalty-join page under the Loyalty subsection,
 * and skips it when no tracking service is set.
 */
using JalbeRa.Controls;
using Food.Definitions.Models.Tracking;

namespace Food.Views.OffersViews.Incentives
{
    public partial class Incentive_AuthNotMember_ThunderBucks : CustomContentView
    {
        #region Constructors

        public Incentive_AuthNotMember_ThunderBucks()
        {
            InitializeComponent();
        }

        #endregion

        #region Methods

        protected override Task OnCustomAppearing()
        {
            HandleException(() =>
            {
                string? pageName = "app/my-offer/join-loyalty-program";
                string? pageSubSectionName = "Loyalty";
                _trackingService?.Track(new PageViewTrackingModel(GetType(), pageName, pageSubSectionName));
            });

            // The work is synchronous, so a completed task satisfies the async override.
            return Task.CompletedTask;
        }

        #endregion
    }
}
