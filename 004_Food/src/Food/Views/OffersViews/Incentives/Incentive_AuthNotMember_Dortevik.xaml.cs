/*
 * Each time the view runs OnCustomAppearing, it records a join-loyalty-program tracking event
 * tagged with the view's type.
 */
using Food.Application.Services;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
namespace Food.Views.OffersViews.Incentives;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class Incentive_AuthNotMember_Dortevik : CustomContentView
{
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    #region LIFE
    public Incentive_AuthNotMember_Dortevik()
    {
        InitializeComponent();
        Incentive_AuthNotMember_DortevikStackLayout.BindingContext = this;
    }
    #endregion
    #region NAVIGATION
    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            // The tracking call goes through HandleException, so a failure in it is routed through
            // the base class's handling.
            _trackingService.TrackJoinLoyaltyProgramm(GetType());
        });

        // The work is synchronous, so a completed task is returned.
        return Task.CompletedTask;
    }
    #endregion
}
