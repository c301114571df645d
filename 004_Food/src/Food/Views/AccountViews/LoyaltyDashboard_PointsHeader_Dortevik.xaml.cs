/*
 * Code-behind for a compiled-XAML header view whose button click opens a benefits drawer as a
 * modal page over the view's inner navigation.
 */
namespace Food.Views.AccountViews;

using System;

using Food.Extensions;
using Food.Application.Caches;

using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;

using JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class LoyaltyDashboard_PointsHeader_Dortevik
: CustomContentView
{
    public LoyaltyDashboard_PointsHeader_Dortevik()
    {
        // Runs first so the XAML-defined elements exist before TrackViewLoadingTime is called.
        this.InitializeComponent();
        this.TrackViewLoadingTime();
    }

    /// <summary>
    /// Calls DependencyService on every access instead of storing the result, so each read returns
    /// the current global instance.
    /// </summary>
    public IUserCache UserCache => DependencyService.Get<IUserCache>(DependencyFetchTarget.GlobalInstance);

    private async void HowRedeemButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(
            async () =>
            {
                await this.UseLockAsync(
                    async () =>
                    {
                        await this.InnerNavigation.PushModalAsync(new BenefitsDrawer_Dortevik(true));
                    });
            });
    }
}
