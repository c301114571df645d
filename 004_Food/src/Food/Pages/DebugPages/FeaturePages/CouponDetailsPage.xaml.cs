/*
 * Debug page that hosts a coupon details view passed in by the caller, exposing it to its XAML
 * through a page property.
 */
using Food.Resources;
using Food.Views.OffersViews;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.FeaturePages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CouponsDetailsPage : CustomContentPage
{
    public CouponsDetailsPage(CouponDetailsView detailsView)
    {
        // DetailsView is a plain auto-property that raises no change notification, so it is
        // assigned before BindingContext is set for bindings to read it.
        DetailsView = detailsView;
        InitializeComponent();
        BindingContext = this;
    }

    public CouponDetailsView DetailsView { get; set; }
}
