/*
 * Records a page-view tracking event for the "Loyalty" path each time this view appears, running
 * the tracking call inside the base class's exception handler.
 */
using Food.Definitions.Models.Tracking;
using JalbeRa.Controls;

namespace Food.Views.OffersViews.Incentives;

public partial class Incentive_AuthNotMember_AirMiles : CustomContentView
{
    public Incentive_AuthNotMember_AirMiles()
    {
        InitializeComponent();
    }

    #region OVERRIDES
    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            PageViewTrackingModel? pageViewTrackingModel = new(GetType(), "app/my-offer/join-loyalty-program", "Loyalty");
            // The null-conditional call skips tracking when no tracking service is set.
            _trackingService?.Track(pageViewTrackingModel);
        });

        return Task.CompletedTask;
    }
    #endregion
}
